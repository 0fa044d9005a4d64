Namespace Test.Command

''' <summary>
''' 测试命令函数的返回类
''' </summary>
Public Class TestCommandReturn
    ''' <summary>
    ''' 下限值
    ''' </summary>
    Public Property LowerLimit As String
    ''' <summary>
    ''' 上限值
    ''' </summary>
    Public Property UpperLimit As String
    ''' <summary>
    ''' 结果
    ''' </summary>
    Public Property ExecuteResult As Boolean
    ''' <summary>
    ''' 记录值
    ''' </summary>
    Public Property RecordValue As String
    ''' <summary>
    ''' 结果描述
    ''' </summary>
    Public Property ExecuteResultTipString As String
End Class

End Namespace
