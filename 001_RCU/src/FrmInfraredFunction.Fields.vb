' Holds state shared by this form's partial files: mode flags, a transfer thread, a relay timeout
' and a click counter.
Imports System.Threading
Imports System.IO.Ports
Imports System.Collections.Generic
Imports FlexCell
Imports System.Data.SQLite

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class FrmInfraredFunction
    Inherits System.Windows.Forms.Form
    Implements IModuleForm

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer


    Private _isAirSwitch As Boolean
    Private _isDownload As Boolean
    Private _upDownInfraredFileThread As Thread

    Private _isTvSwitch As Boolean
    ''' <summary>
    ''' Being ReadOnly, only a constructor of this class can set it; unset, it stays zero.
    ''' </summary>
    Private ReadOnly _relayTimeout As Int32
    Public BrandLabelClickCount As Integer
End Class
