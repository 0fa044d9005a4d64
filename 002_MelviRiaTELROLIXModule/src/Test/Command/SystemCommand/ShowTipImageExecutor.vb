' System command that loads an image named by its first parameter from a shared directory into a
' shared PictureBox. Both shared fields must be set before Execute. They are common to every
' instance, so all such commands show their image in the same control.
Imports System.IO

Namespace Test.Command.SystemCommand

Public Class ShowTipImageExecutor
    Inherits TestCommandExecutor
    Public Shared TipImageDirPath As String
    Public Shared TipImageControl As PictureBox
    Private ReadOnly _imageName As String

    ''' <summary>
    ''' 当前类继承功能
    ''' 重写执行函数
    ''' </summary>
    Public Sub New(command As TestCommand)
        MyBase.New(command)
        _imageName = TestCommand.Parameter(0)
        Me.CommandReturn.LowerLimit = "True"
        Me.CommandReturn.UpperLimit = "True"
        Me.CommandReturn.RecordValue = String.Empty
        Me.CommandReturn.ExecuteResultTipString = String.Empty
        Me.CommandReturn.ExecuteResult = True

    End Sub

    ''' <summary>
    ''' 重写执行函数
    ''' </summary>
    Public Overrides Function Execute() As TestCommandReturn
        ' The name is joined to the directory with a backslash, so directory "Tips" and name
        ' "a.png" give "Tips\a.png".
        Dim imagePath = $"{TipImageDirPath}\{_imageName}"

        If File.Exists(imagePath) Then
            Try
                ' Read through a managed stream, as the station image is: GDI+ opening the path
                ' itself would miss the backslash mapping under Mono.
                TipImageControl.Image = ImageProcessor.ImageProcessor.GetBitmapImage(imagePath)
                CommandReturn.ExecuteResult = True
                CommandReturn.RecordValue = "True"
                CommandReturn.ExecuteResultTipString = "提示图像设置成功"
            Catch ex As Exception
                CommandReturn.ExecuteResult = False
                CommandReturn.RecordValue = "False"
                CommandReturn.ExecuteResultTipString = $"发生未知错误:{ex.Message}"
            End Try
        Else
            CommandReturn.ExecuteResult = False
            CommandReturn.RecordValue = "False"
            CommandReturn.ExecuteResultTipString = $"路径 {imagePath} 不存在"
        End If
        Return CommandReturn
    End Function
End Class

End Namespace
