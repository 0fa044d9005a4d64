' Command value handed to the executor factories: Type chooses the command set, Name chooses the
' executor, and Parameter holds argument values that executors read by position.
Namespace Test.Command
''' <summary>
''' 测试命令类
''' </summary>
Public Class TestCommand
    ''' <summary>
    ''' 命令类型
    ''' </summary>
    Public Property Type As String
    ''' <summary>
    ''' 命令 
    ''' </summary>
    Public Property Name As String
    ''' <summary>
    ''' 命令参数
    ''' </summary>
    Public Property Parameter As List(Of String)


    ''' <summary>
    ''' 命令封装
    ''' </summary>
    Public Sub New()
        Type = String.Empty
        Name = String.Empty
        Parameter = New List(Of String)

    End Sub

    ''' <summary>
    ''' 根系Node节点初始化内容
    ''' </summary>
    Public Sub New(node As Station.RowNode)
        Parameter = New List(Of String)
        If IsNothing(node) Then
            Type = String.Empty
            Name = String.Empty
        Else

            Type = node.CommandType
            Name = node.Command

            ' Values are copied in node order, so Parameter(0) is the node's first parameter
            ' value; a Nothing node leaves an empty Type, which TestCommandManger rejects.
            For index = 0 To node.Parameters.Count - 1
                Parameter.Add(node.Parameters(index).Value)
            Next

        End If
    End Sub

End Class
End Namespace
