Namespace Test.Command.SystemCommand

''' <summary>
''' Checks that the application's own version is at least the version given as the command's first
''' parameter, and records that parameter as the measured value.
''' </summary>
Public Class CheckTelrolixVersionExecutor
    Inherits TestCommandExecutor

    ''' <summary>
    ''' 当前类继承功能
    ''' 重写执行函数
    ''' </summary>
    Public Sub New(command As TestCommand)
        MyBase.New(command)
        ' Both limits are set to the running application's ProductVersion.
        Me.CommandReturn.LowerLimit = Application.ProductVersion
        Me.CommandReturn.UpperLimit = Application.ProductVersion
        ' Until Execute runs, the result reads as a pass with empty record and tip text.
        Me.CommandReturn.RecordValue = String.Empty
        Me.CommandReturn.ExecuteResultTipString = String.Empty
        Me.CommandReturn.ExecuteResult = True
    End Sub
    ''' <summary>
    ''' 重写执行函数
    ''' </summary>
    Public Overrides Function Execute() As TestCommandReturn
        ' Parse throws if ProductVersion is not a plain dotted version.
        Dim controlDef As Version = Version.Parse(CommandReturn.LowerLimit)
        ' Placeholder only; TryParse overwrites it when parsing succeeds.
        Dim controlTo As New Version

        ' Needs at least one parameter; the raw text is recorded even when it fails to parse.
        CommandReturn.RecordValue = TestCommand.Parameter(0)

        If Version.TryParse(CommandReturn.RecordValue, controlTo) Then

            If controlDef < controlTo Then
                CommandReturn.ExecuteResult = False
                CommandReturn.ExecuteResultTipString = String.Format("应用程序版本 {0} 低于 指定版本 {1}", controlDef, CommandReturn.RecordValue)
            Else
                CommandReturn.ExecuteResult = True
                CommandReturn.ExecuteResultTipString = "版本校验成功"
            End If
        Else
            ' Text that is not a dotted version, such as "abc" or a single number, fails with the
            ' raw string in the tip.
            CommandReturn.ExecuteResult = False
            CommandReturn.ExecuteResultTipString = String.Format("非法的字符串：{0}", CommandReturn.RecordValue)

        End If

        Return CommandReturn
    End Function

End Class

End Namespace
