Public Interface IModuleForm
    ''' <summary>
    ''' Shows the module's screen inside the given host control.
    ''' </summary>
    Sub ShowForm(parentControl As Control)
End Interface
