Namespace Test
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmStationTest
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意:  以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.pnlStepTest = New System.Windows.Forms.Panel()
        Me.Btn_Reset = New System.Windows.Forms.Button()
        Me.Txt_FailGoTo = New System.Windows.Forms.TextBox()
        Me.Lbl_FailGoto = New System.Windows.Forms.Label()
        Me.Txt_PassGoTo = New System.Windows.Forms.TextBox()
        Me.Lbl_PassGoto = New System.Windows.Forms.Label()
        Me.Txt_Retry = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Btn_StepRun = New System.Windows.Forms.Button()
        Me.Txt_Help = New System.Windows.Forms.TextBox()
        Me.Txt_ErrMsg = New System.Windows.Forms.TextBox()
        Me.Txt_ErrCode = New System.Windows.Forms.TextBox()
        Me.Txt_Record = New System.Windows.Forms.TextBox()
        Me.Txt_Par6 = New System.Windows.Forms.TextBox()
        Me.Txt_Par5 = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Txt_Par4 = New System.Windows.Forms.TextBox()
        Me.Txt_Par3 = New System.Windows.Forms.TextBox()
        Me.Txt_Par2 = New System.Windows.Forms.TextBox()
        Me.Txt_Par1 = New System.Windows.Forms.TextBox()
        Me.Txt_Command = New System.Windows.Forms.TextBox()
        Me.Txt_Desc = New System.Windows.Forms.TextBox()
        Me.Txt_Step = New System.Windows.Forms.TextBox()
        Me.Lbl_Par4 = New System.Windows.Forms.Label()
        Me.Lbl_Par3 = New System.Windows.Forms.Label()
        Me.Lbl_Par2 = New System.Windows.Forms.Label()
        Me.Lbl_Par1 = New System.Windows.Forms.Label()
        Me.Lbl_Command = New System.Windows.Forms.Label()
        Me.Lbl_TestDesc = New System.Windows.Forms.Label()
        Me.Lbl_Step = New System.Windows.Forms.Label()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.LblModifiedTime = New System.Windows.Forms.Label()
        Me.PrgStepTip = New System.Windows.Forms.ProgressBar()
        Me.LblStepTip = New System.Windows.Forms.Label()
        Me.Lbl_TempLog = New System.Windows.Forms.Label()
        Me.LblDevName = New System.Windows.Forms.Label()
        Me.PicStepTip = New System.Windows.Forms.PictureBox()
        Me.Pnl_TestInfo = New System.Windows.Forms.Panel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.LblFailCount = New System.Windows.Forms.Label()
        Me.LblDispInfo = New System.Windows.Forms.Label()
        Me.LblTestStatus = New System.Windows.Forms.Label()
        Me.LblPassCount = New System.Windows.Forms.Label()
        Me.LblErrInfo = New System.Windows.Forms.Label()
        Me.LblTestCount = New System.Windows.Forms.Label()
        Me.LstTestStep = New System.Windows.Forms.ListBox()
        Me.BtnStartTest = New System.Windows.Forms.Button()
        Me.SerialPort1 = New System.IO.Ports.SerialPort(Me.components)
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SS_State = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TssLblTestTime = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tssLblStep = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TssBarTestProgress = New System.Windows.Forms.ToolStripProgressBar()
        Me.Timer_TestTime = New System.Windows.Forms.Timer(Me.components)
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.grdStepTestRecord = New FlexCell.Grid()
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer()
        Me.pnlStepTest.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.PicStepTip, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Pnl_TestInfo.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SS_State.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer3.Panel1.SuspendLayout()
        Me.SplitContainer3.Panel2.SuspendLayout()
        Me.SplitContainer3.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlStepTest
        '
        Me.pnlStepTest.Controls.Add(Me.Btn_Reset)
        Me.pnlStepTest.Controls.Add(Me.Txt_FailGoTo)
        Me.pnlStepTest.Controls.Add(Me.Lbl_FailGoto)
        Me.pnlStepTest.Controls.Add(Me.Txt_PassGoTo)
        Me.pnlStepTest.Controls.Add(Me.Lbl_PassGoto)
        Me.pnlStepTest.Controls.Add(Me.Txt_Retry)
        Me.pnlStepTest.Controls.Add(Me.Label3)
        Me.pnlStepTest.Controls.Add(Me.Btn_StepRun)
        Me.pnlStepTest.Controls.Add(Me.Txt_Help)
        Me.pnlStepTest.Controls.Add(Me.Txt_ErrMsg)
        Me.pnlStepTest.Controls.Add(Me.Txt_ErrCode)
        Me.pnlStepTest.Controls.Add(Me.Txt_Record)
        Me.pnlStepTest.Controls.Add(Me.Txt_Par6)
        Me.pnlStepTest.Controls.Add(Me.Txt_Par5)
        Me.pnlStepTest.Controls.Add(Me.Label11)
        Me.pnlStepTest.Controls.Add(Me.Label13)
        Me.pnlStepTest.Controls.Add(Me.Label14)
        Me.pnlStepTest.Controls.Add(Me.Label16)
        Me.pnlStepTest.Controls.Add(Me.Label17)
        Me.pnlStepTest.Controls.Add(Me.Label18)
        Me.pnlStepTest.Controls.Add(Me.Txt_Par4)
        Me.pnlStepTest.Controls.Add(Me.Txt_Par3)
        Me.pnlStepTest.Controls.Add(Me.Txt_Par2)
        Me.pnlStepTest.Controls.Add(Me.Txt_Par1)
        Me.pnlStepTest.Controls.Add(Me.Txt_Command)
        Me.pnlStepTest.Controls.Add(Me.Txt_Desc)
        Me.pnlStepTest.Controls.Add(Me.Txt_Step)
        Me.pnlStepTest.Controls.Add(Me.Lbl_Par4)
        Me.pnlStepTest.Controls.Add(Me.Lbl_Par3)
        Me.pnlStepTest.Controls.Add(Me.Lbl_Par2)
        Me.pnlStepTest.Controls.Add(Me.Lbl_Par1)
        Me.pnlStepTest.Controls.Add(Me.Lbl_Command)
        Me.pnlStepTest.Controls.Add(Me.Lbl_TestDesc)
        Me.pnlStepTest.Controls.Add(Me.Lbl_Step)
        Me.pnlStepTest.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlStepTest.Location = New System.Drawing.Point(0, 0)
        Me.pnlStepTest.Name = "pnlStepTest"
        Me.pnlStepTest.Size = New System.Drawing.Size(94, 98)
        Me.pnlStepTest.TabIndex = 5
        '
        'Btn_Reset
        '
        Me.Btn_Reset.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_Reset.Location = New System.Drawing.Point(15, 508)
        Me.Btn_Reset.Name = "Btn_Reset"
        Me.Btn_Reset.Size = New System.Drawing.Size(71, 46)
        Me.Btn_Reset.TabIndex = 54
        Me.Btn_Reset.Text = "Reset"
        Me.Btn_Reset.UseVisualStyleBackColor = True
        '
        'Txt_FailGoTo
        '
        Me.Txt_FailGoTo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Txt_FailGoTo.Location = New System.Drawing.Point(105, 317)
        Me.Txt_FailGoTo.Name = "Txt_FailGoTo"
        Me.Txt_FailGoTo.Size = New System.Drawing.Size(0, 21)
        Me.Txt_FailGoTo.TabIndex = 53
        Me.Txt_FailGoTo.Text = "1"
        '
        'Lbl_FailGoto
        '
        Me.Lbl_FailGoto.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Lbl_FailGoto.Font = New System.Drawing.Font("宋体", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Lbl_FailGoto.Location = New System.Drawing.Point(15, 317)
        Me.Lbl_FailGoto.Name = "Lbl_FailGoto"
        Me.Lbl_FailGoto.Size = New System.Drawing.Size(84, 16)
        Me.Lbl_FailGoto.TabIndex = 52
        Me.Lbl_FailGoto.Text = "FailGoto:"
        Me.Lbl_FailGoto.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Txt_PassGoTo
        '
        Me.Txt_PassGoTo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Txt_PassGoTo.Location = New System.Drawing.Point(105, 289)
        Me.Txt_PassGoTo.Name = "Txt_PassGoTo"
        Me.Txt_PassGoTo.Size = New System.Drawing.Size(0, 21)
        Me.Txt_PassGoTo.TabIndex = 51
        '
        'Lbl_PassGoto
        '
        Me.Lbl_PassGoto.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Lbl_PassGoto.Font = New System.Drawing.Font("宋体", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Lbl_PassGoto.Location = New System.Drawing.Point(15, 291)
        Me.Lbl_PassGoto.Name = "Lbl_PassGoto"
        Me.Lbl_PassGoto.Size = New System.Drawing.Size(84, 16)
        Me.Lbl_PassGoto.TabIndex = 50
        Me.Lbl_PassGoto.Text = "PassGoto:"
        Me.Lbl_PassGoto.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Txt_Retry
        '
        Me.Txt_Retry.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Txt_Retry.Location = New System.Drawing.Point(105, 237)
        Me.Txt_Retry.Name = "Txt_Retry"
        Me.Txt_Retry.Size = New System.Drawing.Size(0, 21)
        Me.Txt_Retry.TabIndex = 47
        '
        'Label3
        '
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label3.Font = New System.Drawing.Font("宋体", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label3.Location = New System.Drawing.Point(15, 239)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(84, 16)
        Me.Label3.TabIndex = 46
        Me.Label3.Text = "Retry:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Btn_StepRun
        '
        Me.Btn_StepRun.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_StepRun.Location = New System.Drawing.Point(15, 444)
        Me.Btn_StepRun.Name = "Btn_StepRun"
        Me.Btn_StepRun.Size = New System.Drawing.Size(71, 44)
        Me.Btn_StepRun.TabIndex = 41
        Me.Btn_StepRun.Text = "StepRun"
        Me.Btn_StepRun.UseVisualStyleBackColor = True
        '
        'Txt_Help
        '
        Me.Txt_Help.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Txt_Help.Location = New System.Drawing.Point(105, 398)
        Me.Txt_Help.Name = "Txt_Help"
        Me.Txt_Help.Size = New System.Drawing.Size(0, 21)
        Me.Txt_Help.TabIndex = 40
        '
        'Txt_ErrMsg
        '
        Me.Txt_ErrMsg.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Txt_ErrMsg.Location = New System.Drawing.Point(105, 371)
        Me.Txt_ErrMsg.Name = "Txt_ErrMsg"
        Me.Txt_ErrMsg.Size = New System.Drawing.Size(0, 21)
        Me.Txt_ErrMsg.TabIndex = 38
        '
        'Txt_ErrCode
        '
        Me.Txt_ErrCode.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Txt_ErrCode.Location = New System.Drawing.Point(105, 344)
        Me.Txt_ErrCode.Name = "Txt_ErrCode"
        Me.Txt_ErrCode.Size = New System.Drawing.Size(0, 21)
        Me.Txt_ErrCode.TabIndex = 37
        '
        'Txt_Record
        '
        Me.Txt_Record.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Txt_Record.Location = New System.Drawing.Point(105, 264)
        Me.Txt_Record.Name = "Txt_Record"
        Me.Txt_Record.Size = New System.Drawing.Size(0, 21)
        Me.Txt_Record.TabIndex = 35
        '
        'Txt_Par6
        '
        Me.Txt_Par6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Txt_Par6.Location = New System.Drawing.Point(105, 210)
        Me.Txt_Par6.Name = "Txt_Par6"
        Me.Txt_Par6.Size = New System.Drawing.Size(0, 21)
        Me.Txt_Par6.TabIndex = 34
        '
        'Txt_Par5
        '
        Me.Txt_Par5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Txt_Par5.Location = New System.Drawing.Point(105, 183)
        Me.Txt_Par5.Name = "Txt_Par5"
        Me.Txt_Par5.Size = New System.Drawing.Size(0, 21)
        Me.Txt_Par5.TabIndex = 33
        '
        'Label11
        '
        Me.Label11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label11.Font = New System.Drawing.Font("宋体", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label11.Location = New System.Drawing.Point(15, 398)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(84, 16)
        Me.Label11.TabIndex = 32
        Me.Label11.Text = "Help:"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label13
        '
        Me.Label13.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label13.Font = New System.Drawing.Font("宋体", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label13.Location = New System.Drawing.Point(15, 371)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(84, 16)
        Me.Label13.TabIndex = 30
        Me.Label13.Text = "ErrMsg:"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label14
        '
        Me.Label14.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label14.Font = New System.Drawing.Font("宋体", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label14.Location = New System.Drawing.Point(15, 344)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(84, 16)
        Me.Label14.TabIndex = 29
        Me.Label14.Text = "ErrCode:"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label16
        '
        Me.Label16.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label16.Font = New System.Drawing.Font("宋体", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label16.Location = New System.Drawing.Point(15, 269)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(84, 16)
        Me.Label16.TabIndex = 27
        Me.Label16.Text = "Record:"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label17
        '
        Me.Label17.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label17.Font = New System.Drawing.Font("宋体", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label17.Location = New System.Drawing.Point(15, 211)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(84, 16)
        Me.Label17.TabIndex = 26
        Me.Label17.Text = "Par_6:"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label18
        '
        Me.Label18.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label18.Font = New System.Drawing.Font("宋体", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label18.Location = New System.Drawing.Point(15, 183)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(84, 16)
        Me.Label18.TabIndex = 25
        Me.Label18.Text = "Par_5:"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Txt_Par4
        '
        Me.Txt_Par4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Txt_Par4.Location = New System.Drawing.Point(105, 157)
        Me.Txt_Par4.Name = "Txt_Par4"
        Me.Txt_Par4.Size = New System.Drawing.Size(0, 21)
        Me.Txt_Par4.TabIndex = 24
        '
        'Txt_Par3
        '
        Me.Txt_Par3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Txt_Par3.Location = New System.Drawing.Point(105, 130)
        Me.Txt_Par3.Name = "Txt_Par3"
        Me.Txt_Par3.Size = New System.Drawing.Size(0, 21)
        Me.Txt_Par3.TabIndex = 23
        '
        'Txt_Par2
        '
        Me.Txt_Par2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Txt_Par2.Location = New System.Drawing.Point(105, 105)
        Me.Txt_Par2.Name = "Txt_Par2"
        Me.Txt_Par2.Size = New System.Drawing.Size(0, 21)
        Me.Txt_Par2.TabIndex = 22
        '
        'Txt_Par1
        '
        Me.Txt_Par1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Txt_Par1.Location = New System.Drawing.Point(105, 83)
        Me.Txt_Par1.Name = "Txt_Par1"
        Me.Txt_Par1.Size = New System.Drawing.Size(0, 21)
        Me.Txt_Par1.TabIndex = 21
        '
        'Txt_Command
        '
        Me.Txt_Command.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Txt_Command.Location = New System.Drawing.Point(105, 55)
        Me.Txt_Command.Name = "Txt_Command"
        Me.Txt_Command.Size = New System.Drawing.Size(0, 21)
        Me.Txt_Command.TabIndex = 20
        '
        'Txt_Desc
        '
        Me.Txt_Desc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Txt_Desc.Location = New System.Drawing.Point(105, 28)
        Me.Txt_Desc.Name = "Txt_Desc"
        Me.Txt_Desc.Size = New System.Drawing.Size(0, 21)
        Me.Txt_Desc.TabIndex = 19
        '
        'Txt_Step
        '
        Me.Txt_Step.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Txt_Step.Location = New System.Drawing.Point(105, 4)
        Me.Txt_Step.Name = "Txt_Step"
        Me.Txt_Step.Size = New System.Drawing.Size(0, 21)
        Me.Txt_Step.TabIndex = 17
        Me.Txt_Step.Text = "1"
        '
        'Lbl_Par4
        '
        Me.Lbl_Par4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Lbl_Par4.Font = New System.Drawing.Font("宋体", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Lbl_Par4.Location = New System.Drawing.Point(15, 157)
        Me.Lbl_Par4.Name = "Lbl_Par4"
        Me.Lbl_Par4.Size = New System.Drawing.Size(84, 16)
        Me.Lbl_Par4.TabIndex = 16
        Me.Lbl_Par4.Text = "Par_4:"
        Me.Lbl_Par4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Lbl_Par3
        '
        Me.Lbl_Par3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Lbl_Par3.Font = New System.Drawing.Font("宋体", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Lbl_Par3.Location = New System.Drawing.Point(15, 130)
        Me.Lbl_Par3.Name = "Lbl_Par3"
        Me.Lbl_Par3.Size = New System.Drawing.Size(84, 16)
        Me.Lbl_Par3.TabIndex = 15
        Me.Lbl_Par3.Text = "Par_3:"
        Me.Lbl_Par3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Lbl_Par2
        '
        Me.Lbl_Par2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Lbl_Par2.Font = New System.Drawing.Font("宋体", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Lbl_Par2.Location = New System.Drawing.Point(15, 110)
        Me.Lbl_Par2.Name = "Lbl_Par2"
        Me.Lbl_Par2.Size = New System.Drawing.Size(84, 16)
        Me.Lbl_Par2.TabIndex = 14
        Me.Lbl_Par2.Text = "Par_2:"
        Me.Lbl_Par2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Lbl_Par1
        '
        Me.Lbl_Par1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Lbl_Par1.Font = New System.Drawing.Font("宋体", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Lbl_Par1.Location = New System.Drawing.Point(15, 83)
        Me.Lbl_Par1.Name = "Lbl_Par1"
        Me.Lbl_Par1.Size = New System.Drawing.Size(84, 16)
        Me.Lbl_Par1.TabIndex = 13
        Me.Lbl_Par1.Text = "Par_1:"
        Me.Lbl_Par1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Lbl_Command
        '
        Me.Lbl_Command.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Lbl_Command.Font = New System.Drawing.Font("宋体", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Lbl_Command.Location = New System.Drawing.Point(15, 52)
        Me.Lbl_Command.Name = "Lbl_Command"
        Me.Lbl_Command.Size = New System.Drawing.Size(84, 16)
        Me.Lbl_Command.TabIndex = 12
        Me.Lbl_Command.Text = "Command:"
        Me.Lbl_Command.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Lbl_TestDesc
        '
        Me.Lbl_TestDesc.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Lbl_TestDesc.Font = New System.Drawing.Font("宋体", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Lbl_TestDesc.Location = New System.Drawing.Point(15, 28)
        Me.Lbl_TestDesc.Name = "Lbl_TestDesc"
        Me.Lbl_TestDesc.Size = New System.Drawing.Size(84, 16)
        Me.Lbl_TestDesc.TabIndex = 11
        Me.Lbl_TestDesc.Text = "TestDesc:"
        Me.Lbl_TestDesc.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Lbl_Step
        '
        Me.Lbl_Step.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Lbl_Step.Font = New System.Drawing.Font("宋体", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Lbl_Step.Location = New System.Drawing.Point(15, 4)
        Me.Lbl_Step.Name = "Lbl_Step"
        Me.Lbl_Step.Size = New System.Drawing.Size(84, 16)
        Me.Lbl_Step.TabIndex = 9
        Me.Lbl_Step.Text = "Step:"
        Me.Lbl_Step.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.LblModifiedTime)
        Me.SplitContainer1.Panel1.Controls.Add(Me.PrgStepTip)
        Me.SplitContainer1.Panel1.Controls.Add(Me.LblStepTip)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Lbl_TempLog)
        Me.SplitContainer1.Panel1.Controls.Add(Me.LblDevName)
        Me.SplitContainer1.Panel1.Controls.Add(Me.PicStepTip)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.Pnl_TestInfo)
        Me.SplitContainer1.Size = New System.Drawing.Size(782, 346)
        Me.SplitContainer1.SplitterDistance = 438
        Me.SplitContainer1.TabIndex = 6
        '
        'LblModifiedTime
        '
        Me.LblModifiedTime.Font = New System.Drawing.Font("Consolas", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblModifiedTime.Location = New System.Drawing.Point(206, 0)
        Me.LblModifiedTime.Name = "LblModifiedTime"
        Me.LblModifiedTime.Size = New System.Drawing.Size(287, 42)
        Me.LblModifiedTime.TabIndex = 14
        Me.LblModifiedTime.Text = "Modified:"
        Me.LblModifiedTime.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PrgStepTip
        '
        Me.PrgStepTip.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PrgStepTip.Location = New System.Drawing.Point(13, 78)
        Me.PrgStepTip.Maximum = 10
        Me.PrgStepTip.Name = "PrgStepTip"
        Me.PrgStepTip.Size = New System.Drawing.Size(415, 14)
        Me.PrgStepTip.TabIndex = 12
        Me.PrgStepTip.Value = 10
        '
        'LblStepTip
        '
        Me.LblStepTip.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.LblStepTip.ForeColor = System.Drawing.Color.Blue
        Me.LblStepTip.Location = New System.Drawing.Point(13, 45)
        Me.LblStepTip.Name = "LblStepTip"
        Me.LblStepTip.Size = New System.Drawing.Size(480, 24)
        Me.LblStepTip.TabIndex = 11
        Me.LblStepTip.Text = "操作提示"
        Me.LblStepTip.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Lbl_TempLog
        '
        Me.Lbl_TempLog.AutoSize = True
        Me.Lbl_TempLog.Location = New System.Drawing.Point(51, 460)
        Me.Lbl_TempLog.Name = "Lbl_TempLog"
        Me.Lbl_TempLog.Size = New System.Drawing.Size(41, 12)
        Me.Lbl_TempLog.TabIndex = 7
        Me.Lbl_TempLog.Text = "Label3"
        Me.Lbl_TempLog.Visible = False
        '
        'LblDevName
        '
        Me.LblDevName.Font = New System.Drawing.Font("Consolas", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblDevName.Location = New System.Drawing.Point(10, 0)
        Me.LblDevName.Name = "LblDevName"
        Me.LblDevName.Size = New System.Drawing.Size(178, 42)
        Me.LblDevName.TabIndex = 9
        Me.LblDevName.Text = "Name:"
        Me.LblDevName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PicStepTip
        '
        Me.PicStepTip.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PicStepTip.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PicStepTip.Location = New System.Drawing.Point(13, 98)
        Me.PicStepTip.Name = "PicStepTip"
        Me.PicStepTip.Size = New System.Drawing.Size(415, 240)
        Me.PicStepTip.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PicStepTip.TabIndex = 0
        Me.PicStepTip.TabStop = False
        '
        'Pnl_TestInfo
        '
        Me.Pnl_TestInfo.BackColor = System.Drawing.Color.Transparent
        Me.Pnl_TestInfo.Controls.Add(Me.Panel1)
        Me.Pnl_TestInfo.Controls.Add(Me.LstTestStep)
        Me.Pnl_TestInfo.Controls.Add(Me.BtnStartTest)
        Me.Pnl_TestInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Pnl_TestInfo.Location = New System.Drawing.Point(0, 0)
        Me.Pnl_TestInfo.Name = "Pnl_TestInfo"
        Me.Pnl_TestInfo.Size = New System.Drawing.Size(340, 346)
        Me.Pnl_TestInfo.TabIndex = 11
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Black
        Me.Panel1.Controls.Add(Me.LblFailCount)
        Me.Panel1.Controls.Add(Me.LblDispInfo)
        Me.Panel1.Controls.Add(Me.LblTestStatus)
        Me.Panel1.Controls.Add(Me.LblPassCount)
        Me.Panel1.Controls.Add(Me.LblErrInfo)
        Me.Panel1.Controls.Add(Me.LblTestCount)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(340, 153)
        Me.Panel1.TabIndex = 14
        '
        'LblFailCount
        '
        Me.LblFailCount.BackColor = System.Drawing.Color.Black
        Me.LblFailCount.Font = New System.Drawing.Font("Consolas", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblFailCount.ForeColor = System.Drawing.Color.Red
        Me.LblFailCount.Location = New System.Drawing.Point(240, 119)
        Me.LblFailCount.Name = "LblFailCount"
        Me.LblFailCount.Size = New System.Drawing.Size(120, 32)
        Me.LblFailCount.TabIndex = 9
        Me.LblFailCount.Text = "F:0"
        Me.LblFailCount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblDispInfo
        '
        Me.LblDispInfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblDispInfo.BackColor = System.Drawing.Color.Black
        Me.LblDispInfo.Font = New System.Drawing.Font("Consolas", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblDispInfo.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.LblDispInfo.Location = New System.Drawing.Point(0, 0)
        Me.LblDispInfo.Name = "LblDispInfo"
        Me.LblDispInfo.Size = New System.Drawing.Size(340, 23)
        Me.LblDispInfo.TabIndex = 3
        Me.LblDispInfo.Text = "LabDispInfo"
        Me.LblDispInfo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblTestStatus
        '
        Me.LblTestStatus.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblTestStatus.BackColor = System.Drawing.Color.Black
        Me.LblTestStatus.Font = New System.Drawing.Font("Consolas", 36.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblTestStatus.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.LblTestStatus.Location = New System.Drawing.Point(0, 23)
        Me.LblTestStatus.Name = "LblTestStatus"
        Me.LblTestStatus.Size = New System.Drawing.Size(339, 69)
        Me.LblTestStatus.TabIndex = 4
        Me.LblTestStatus.Text = "PASS"
        Me.LblTestStatus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblPassCount
        '
        Me.LblPassCount.BackColor = System.Drawing.Color.Black
        Me.LblPassCount.Font = New System.Drawing.Font("Consolas", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblPassCount.ForeColor = System.Drawing.Color.Green
        Me.LblPassCount.Location = New System.Drawing.Point(120, 119)
        Me.LblPassCount.Name = "LblPassCount"
        Me.LblPassCount.Size = New System.Drawing.Size(120, 32)
        Me.LblPassCount.TabIndex = 8
        Me.LblPassCount.Text = "P:0"
        Me.LblPassCount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblErrInfo
        '
        Me.LblErrInfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblErrInfo.BackColor = System.Drawing.Color.Black
        Me.LblErrInfo.Font = New System.Drawing.Font("Consolas", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblErrInfo.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.LblErrInfo.Location = New System.Drawing.Point(0, 92)
        Me.LblErrInfo.Name = "LblErrInfo"
        Me.LblErrInfo.Size = New System.Drawing.Size(340, 27)
        Me.LblErrInfo.TabIndex = 5
        Me.LblErrInfo.Text = "8001:无法获取设备"
        Me.LblErrInfo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblTestCount
        '
        Me.LblTestCount.BackColor = System.Drawing.Color.Black
        Me.LblTestCount.Font = New System.Drawing.Font("Consolas", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblTestCount.ForeColor = System.Drawing.Color.Blue
        Me.LblTestCount.Location = New System.Drawing.Point(0, 119)
        Me.LblTestCount.Name = "LblTestCount"
        Me.LblTestCount.Size = New System.Drawing.Size(120, 32)
        Me.LblTestCount.TabIndex = 7
        Me.LblTestCount.Text = "Sum:0"
        Me.LblTestCount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LstTestStep
        '
        Me.LstTestStep.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LstTestStep.FormattingEnabled = True
        Me.LstTestStep.ItemHeight = 12
        Me.LstTestStep.Location = New System.Drawing.Point(3, 211)
        Me.LstTestStep.Name = "LstTestStep"
        Me.LstTestStep.Size = New System.Drawing.Size(337, 124)
        Me.LstTestStep.TabIndex = 0
        '
        'BtnStartTest
        '
        Me.BtnStartTest.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnStartTest.Font = New System.Drawing.Font("宋体", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.BtnStartTest.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnStartTest.Location = New System.Drawing.Point(3, 157)
        Me.BtnStartTest.Name = "BtnStartTest"
        Me.BtnStartTest.Size = New System.Drawing.Size(336, 51)
        Me.BtnStartTest.TabIndex = 1
        Me.BtnStartTest.Text = "Start(&S)"
        Me.BtnStartTest.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'SS_State
        '
        Me.SS_State.AutoSize = False
        Me.SS_State.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.TssLblTestTime, Me.ToolStripStatusLabel2, Me.tssLblStep, Me.TssBarTestProgress})
        Me.SS_State.Location = New System.Drawing.Point(0, 539)
        Me.SS_State.Name = "SS_State"
        Me.SS_State.Size = New System.Drawing.Size(784, 22)
        Me.SS_State.TabIndex = 9
        Me.SS_State.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.AutoSize = False
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(59, 17)
        Me.ToolStripStatusLabel1.Text = "Time:"
        '
        'TssLblTestTime
        '
        Me.TssLblTestTime.AutoSize = False
        Me.TssLblTestTime.Name = "TssLblTestTime"
        Me.TssLblTestTime.Size = New System.Drawing.Size(56, 17)
        Me.TssLblTestTime.Text = "00:00:00"
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.AutoSize = False
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(59, 17)
        Me.ToolStripStatusLabel2.Text = "Step:"
        '
        'tssLblStep
        '
        Me.tssLblStep.AutoSize = False
        Me.tssLblStep.Name = "tssLblStep"
        Me.tssLblStep.Size = New System.Drawing.Size(59, 17)
        '
        'TssBarTestProgress
        '
        Me.TssBarTestProgress.AutoSize = False
        Me.TssBarTestProgress.Name = "TssBarTestProgress"
        Me.TssBarTestProgress.Size = New System.Drawing.Size(400, 16)
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.SplitContainer1)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.grdStepTestRecord)
        Me.SplitContainer2.Size = New System.Drawing.Size(782, 537)
        Me.SplitContainer2.SplitterDistance = 346
        Me.SplitContainer2.TabIndex = 10
        '
        'grdStepTestRecord
        '
        Me.grdStepTestRecord.BorderStyle = FlexCell.BorderStyleEnum.None
        Me.grdStepTestRecord.CheckedImage = Nothing
        Me.grdStepTestRecord.Cols = 1
        Me.grdStepTestRecord.DefaultFont = New System.Drawing.Font("宋体", 9.0!)
        Me.grdStepTestRecord.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdStepTestRecord.ExtendLastCol = True
        Me.grdStepTestRecord.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.grdStepTestRecord.GridColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.grdStepTestRecord.Location = New System.Drawing.Point(0, 0)
        Me.grdStepTestRecord.Name = "grdStepTestRecord"
        Me.grdStepTestRecord.Rows = 1
        Me.grdStepTestRecord.Size = New System.Drawing.Size(782, 187)
        Me.grdStepTestRecord.TabIndex = 0
        Me.grdStepTestRecord.UncheckedImage = Nothing
        '
        'SplitContainer3
        '
        Me.SplitContainer3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SplitContainer3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer3.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SplitContainer3.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer3.Name = "SplitContainer3"
        '
        'SplitContainer3.Panel1
        '
        Me.SplitContainer3.Panel1.Controls.Add(Me.SplitContainer2)
        '
        'SplitContainer3.Panel2
        '
        Me.SplitContainer3.Panel2.Controls.Add(Me.pnlStepTest)
        Me.SplitContainer3.Panel2Collapsed = True
        Me.SplitContainer3.Size = New System.Drawing.Size(784, 539)
        Me.SplitContainer3.SplitterDistance = 759
        Me.SplitContainer3.TabIndex = 11
        '
        'FrmStationTest
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(784, 561)
        Me.Controls.Add(Me.SplitContainer3)
        Me.Controls.Add(Me.SS_State)
        Me.Name = "FrmStationTest"
        Me.Text = "测试"
        Me.pnlStepTest.ResumeLayout(False)
        Me.pnlStepTest.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.PicStepTip, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Pnl_TestInfo.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.SS_State.ResumeLayout(False)
        Me.SS_State.PerformLayout()
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.SplitContainer3.Panel1.ResumeLayout(False)
        Me.SplitContainer3.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pnlStepTest As Panel
    Friend WithEvents Btn_StepRun As Button
    Friend WithEvents Txt_Help As TextBox
    Friend WithEvents Txt_ErrMsg As TextBox
    Friend WithEvents Txt_ErrCode As TextBox
    Friend WithEvents Txt_Record As TextBox
    Friend WithEvents Txt_Par6 As TextBox
    Friend WithEvents Txt_Par5 As TextBox
    Friend WithEvents Label11 As Label
    Friend WithEvents Label13 As Label
    Friend WithEvents Label14 As Label
    Friend WithEvents Label16 As Label
    Friend WithEvents Label17 As Label
    Friend WithEvents Label18 As Label
    Friend WithEvents Txt_Par4 As TextBox
    Friend WithEvents Txt_Par3 As TextBox
    Friend WithEvents Txt_Par2 As TextBox
    Friend WithEvents Txt_Par1 As TextBox
    Friend WithEvents Txt_Command As TextBox
    Friend WithEvents Txt_Desc As TextBox
    Friend WithEvents Txt_Step As TextBox
    Friend WithEvents Lbl_Par4 As Label
    Friend WithEvents Lbl_Par3 As Label
    Friend WithEvents Lbl_Par2 As Label
    Friend WithEvents Lbl_Par1 As Label
    Friend WithEvents Lbl_Command As Label
    Friend WithEvents Lbl_TestDesc As Label
    Friend WithEvents Lbl_Step As Label
    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents LblDevName As Label
    Friend WithEvents PicStepTip As PictureBox
    Friend WithEvents LblFailCount As Label
    Friend WithEvents LblPassCount As Label
    Friend WithEvents LblTestCount As Label
    Friend WithEvents LblErrInfo As Label
    Friend WithEvents LblTestStatus As Label
    Friend WithEvents LblDispInfo As Label
    Friend WithEvents BtnStartTest As Button
    Friend WithEvents LstTestStep As ListBox
    Friend WithEvents Lbl_TempLog As Label
    Friend WithEvents SerialPort1 As IO.Ports.SerialPort
    Friend WithEvents OpenFileDialog1 As OpenFileDialog
    Friend WithEvents SS_State As StatusStrip
    Friend WithEvents Txt_Retry As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents Txt_FailGoTo As TextBox
    Friend WithEvents Lbl_FailGoto As Label
    Friend WithEvents Txt_PassGoTo As TextBox
    Friend WithEvents Lbl_PassGoto As Label
    Friend WithEvents Btn_Reset As Button
    Friend WithEvents ToolStripStatusLabel1 As ToolStripStatusLabel
    Friend WithEvents TssLblTestTime As ToolStripStatusLabel
    Friend WithEvents Timer_TestTime As Timer
    Friend WithEvents SplitContainer2 As SplitContainer
    Friend WithEvents SplitContainer3 As SplitContainer
    Friend WithEvents grdStepTestRecord As FlexCell.Grid
    Friend WithEvents Pnl_TestInfo As Panel
    Friend WithEvents ToolStripStatusLabel2 As ToolStripStatusLabel
    Friend WithEvents tssLblStep As ToolStripStatusLabel
    Friend WithEvents TssBarTestProgress As ToolStripProgressBar
    Friend WithEvents LblStepTip As Label
    Friend WithEvents PrgStepTip As ProgressBar
    Friend WithEvents Panel1 As Panel
    Friend WithEvents LblModifiedTime As Label
End Class
End Namespace
