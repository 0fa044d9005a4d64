Imports System.Threading
Imports FlexCell
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmRFFunction
    Inherits System.Windows.Forms.Form
    Implements IModuleForm

    'Required by the Windows Form Designer

End Class
