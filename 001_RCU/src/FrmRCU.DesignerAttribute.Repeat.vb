Imports System.Net.Sockets
Imports System.Data.SQLite
Imports System.Threading
Imports System.IO.Ports
Imports Microsoft.VisualBasic.FileIO

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class FrmRCU
    Inherits System.Windows.Forms.Form

End Class
