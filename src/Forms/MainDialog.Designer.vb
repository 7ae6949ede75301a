Namespace Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class MainDialog
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			Static fTerminateCalled As Boolean
			If Not fTerminateCalled Then
				fTerminateCalled = True
			End If
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Requied for Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents txtDialogStatus As System.Windows.Forms.TextBox
    Public WithEvents txtCreateXMLDate As System.Windows.Forms.TextBox
    Public WithEvents cmdCreateXMLStatusFile As System.Windows.Forms.Button
    Public WithEvents cmdFinish As System.Windows.Forms.Button
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents cmdSaveAs As System.Windows.Forms.Button
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents cmdContinue As System.Windows.Forms.Button
    Public WithEvents cmdNotepad As System.Windows.Forms.Button
    Public WithEvents cmdBack As System.Windows.Forms.Button
    Public WithEvents cmdFreeDriveSpace As System.Windows.Forms.Button
    Public WithEvents cmdHelp As System.Windows.Forms.Button
    Public WithEvents cmdPrint As System.Windows.Forms.Button
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
    Public WithEvents TimerWelcome As System.Windows.Forms.Timer
    Public WithEvents dcInstallation1 As Siemens.Automation.Setup.RaSetup.DialogControls.DcInstallation
    Public WithEvents dcWelcome1 As Siemens.Automation.Setup.RaSetup.DialogControls.DcWelcome
    Public WithEvents dcDone1 As Siemens.Automation.Setup.RaSetup.DialogControls.DcDone
    Public WithEvents dcSetupLanguage1 As Siemens.Automation.Setup.RaSetup.DialogControls.DcSetupLanguage
    Public WithEvents dcWelcome21 As Siemens.Automation.Setup.RaSetup.DialogControls.DcWelcome2
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents frame1 As System.Windows.Forms.GroupBox
    Public WithEvents dcSearch1 As Siemens.Automation.Setup.RaSetup.DialogControls.DcSearch
    Public WithEvents dcRecord1 As Siemens.Automation.Setup.RaSetup.DialogControls.DcRecord
    Public WithEvents dcReadMe1 As Siemens.Automation.Setup.RaSetup.DialogControls.DcReadMe
    Public WithEvents dcLicense1 As Siemens.Automation.Setup.RaSetup.DialogControls.DcLicense
    Public WithEvents dcLanguage1 As Siemens.Automation.Setup.RaSetup.DialogControls.DcLanguage
    Public WithEvents dcInstallType1 As Siemens.Automation.Setup.RaSetup.DialogControls.DcInstallType
    Public WithEvents dcInformation1 As Siemens.Automation.Setup.RaSetup.DialogControls.DcInformation
    Public WithEvents dcIdentification1 As Siemens.Automation.Setup.RaSetup.DialogControls.DcIdentification
    Public WithEvents dcBrowseDir1 As Siemens.Automation.Setup.RaSetup.DialogControls.DcBrowseDir
    Public WithEvents dcCustomSetupHelp1 As Siemens.Automation.Setup.RaSetup.DialogControls.DcCustomSetupHelp
    Public WithEvents dcFreeDriveSpace1 As Siemens.Automation.Setup.RaSetup.DialogControls.DcFreeDriveSpace
    Public WithEvents dcLicenseNeeded1 As Siemens.Automation.Setup.RaSetup.DialogControls.DcLicenseNeeded
    Public WithEvents dcUserOrPackage1 As Siemens.Automation.Setup.RaSetup.DialogControls.DcUserOrPackage
    Public WithEvents dcTermInstallation1 As Siemens.Automation.Setup.RaSetup.DialogControls.DcTermInstallation
    Public WithEvents dcRichTxtInformation1 As Siemens.Automation.Setup.RaSetup.DialogControls.DcRichTxtInformation
    Public WithEvents cmdInstall As System.Windows.Forms.Button
    Public WithEvents dcSQL1 As Siemens.Automation.Setup.RaSetup.DialogControls.DcSql
    Public WithEvents lblSubTitle As System.Windows.Forms.Label
    Public WithEvents lblAbordMessage As System.Windows.Forms.Label
    Public WithEvents lblTitle As System.Windows.Forms.Label
    Public WithEvents imgHeader As System.Windows.Forms.PictureBox
    Public WithEvents dcProducts1 As Siemens.Automation.Setup.RaSetup.DialogControls.DcProducts
    Public WithEvents dcProductSelected1 As Siemens.Automation.Setup.RaSetup.DialogControls.DcProductSelected
    Public WithEvents dcPackages1 As Siemens.Automation.Setup.RaSetup.DialogControls.DcPackages
#End Region
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainDialog))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtDialogStatus = New System.Windows.Forms.TextBox
        Me.txtCreateXMLDate = New System.Windows.Forms.TextBox
        Me.cmdCreateXMLStatusFile = New System.Windows.Forms.Button
        Me.cmdFinish = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdSaveAs = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdContinue = New System.Windows.Forms.Button
        Me.cmdNotepad = New System.Windows.Forms.Button
        Me.cmdBack = New System.Windows.Forms.Button
        Me.cmdFreeDriveSpace = New System.Windows.Forms.Button
        Me.cmdHelp = New System.Windows.Forms.Button
        Me.cmdPrint = New System.Windows.Forms.Button
        Me.TimerWelcome = New System.Windows.Forms.Timer(Me.components)
        Me.Frame2 = New System.Windows.Forms.GroupBox
        Me.frame1 = New System.Windows.Forms.GroupBox
        Me.cmdInstall = New System.Windows.Forms.Button
        Me.lblSubTitle = New System.Windows.Forms.Label
        Me.lblAbordMessage = New System.Windows.Forms.Label
        Me.lblTitle = New System.Windows.Forms.Label
        Me.imgHeader = New System.Windows.Forms.PictureBox
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog
        Me.dcInstallation1 = New Siemens.Automation.Setup.RaSetup.DialogControls.DcInstallation
        Me.dcProducts1 = New Siemens.Automation.Setup.RaSetup.DialogControls.DcProducts
        Me.dcWelcome1 = New Siemens.Automation.Setup.RaSetup.DialogControls.DcWelcome
        Me.dcDone1 = New Siemens.Automation.Setup.RaSetup.DialogControls.DcDone
        Me.dcSetupLanguage1 = New Siemens.Automation.Setup.RaSetup.DialogControls.DcSetupLanguage
        Me.dcWelcome21 = New Siemens.Automation.Setup.RaSetup.DialogControls.DcWelcome2
        Me.dcSearch1 = New Siemens.Automation.Setup.RaSetup.DialogControls.DcSearch
        Me.dcRecord1 = New Siemens.Automation.Setup.RaSetup.DialogControls.DcRecord
        Me.dcReadMe1 = New Siemens.Automation.Setup.RaSetup.DialogControls.DcReadMe
        Me.dcLicense1 = New Siemens.Automation.Setup.RaSetup.DialogControls.DcLicense
        Me.dcLanguage1 = New Siemens.Automation.Setup.RaSetup.DialogControls.DcLanguage
        Me.dcInstallType1 = New Siemens.Automation.Setup.RaSetup.DialogControls.DcInstallType
        Me.dcInformation1 = New Siemens.Automation.Setup.RaSetup.DialogControls.DcInformation
        Me.dcIdentification1 = New Siemens.Automation.Setup.RaSetup.DialogControls.DcIdentification
        Me.dcBrowseDir1 = New Siemens.Automation.Setup.RaSetup.DialogControls.DcBrowseDir
        Me.dcCustomSetupHelp1 = New Siemens.Automation.Setup.RaSetup.DialogControls.DcCustomSetupHelp
        Me.dcFreeDriveSpace1 = New Siemens.Automation.Setup.RaSetup.DialogControls.DcFreeDriveSpace
        Me.dcLicenseNeeded1 = New Siemens.Automation.Setup.RaSetup.DialogControls.DcLicenseNeeded
        Me.dcUserOrPackage1 = New Siemens.Automation.Setup.RaSetup.DialogControls.DcUserOrPackage
        Me.dcTermInstallation1 = New Siemens.Automation.Setup.RaSetup.DialogControls.DcTermInstallation
        Me.dcRichTxtInformation1 = New Siemens.Automation.Setup.RaSetup.DialogControls.DcRichTxtInformation
        Me.dcSQL1 = New Siemens.Automation.Setup.RaSetup.DialogControls.DcSql
        Me.dcPackages1 = New Siemens.Automation.Setup.RaSetup.DialogControls.DcPackages
        Me.dcProductSelected1 = New Siemens.Automation.Setup.RaSetup.DialogControls.DcProductSelected
        CType(Me.imgHeader, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtDialogStatus
        '
        Me.txtDialogStatus.AcceptsReturn = True
        Me.txtDialogStatus.AccessibleName = "RSDialogStatus"
        Me.txtDialogStatus.BackColor = System.Drawing.SystemColors.Window
        Me.txtDialogStatus.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDialogStatus.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDialogStatus.Location = New System.Drawing.Point(520, 8)
        Me.txtDialogStatus.MaxLength = 0
        Me.txtDialogStatus.Name = "txtDialogStatus"
        Me.txtDialogStatus.ReadOnly = True
        Me.txtDialogStatus.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDialogStatus.Size = New System.Drawing.Size(161, 20)
        Me.txtDialogStatus.TabIndex = 44
        Me.txtDialogStatus.Visible = False
        '
        'txtCreateXMLDate
        '
        Me.txtCreateXMLDate.AcceptsReturn = True
        Me.txtCreateXMLDate.AccessibleName = "RSXMLDate"
        Me.txtCreateXMLDate.BackColor = System.Drawing.SystemColors.Window
        Me.txtCreateXMLDate.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCreateXMLDate.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCreateXMLDate.Location = New System.Drawing.Point(350, 8)
        Me.txtCreateXMLDate.MaxLength = 0
        Me.txtCreateXMLDate.Name = "txtCreateXMLDate"
        Me.txtCreateXMLDate.ReadOnly = True
        Me.txtCreateXMLDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCreateXMLDate.Size = New System.Drawing.Size(161, 20)
        Me.txtCreateXMLDate.TabIndex = 43
        Me.txtCreateXMLDate.Visible = False
        '
        'cmdCreateXMLStatusFile
        '
        Me.cmdCreateXMLStatusFile.AccessibleName = "RSButtonCreateXML"
        Me.cmdCreateXMLStatusFile.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCreateXMLStatusFile.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCreateXMLStatusFile.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCreateXMLStatusFile.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCreateXMLStatusFile.Location = New System.Drawing.Point(554, 30)
        Me.cmdCreateXMLStatusFile.Name = "cmdCreateXMLStatusFile"
        Me.cmdCreateXMLStatusFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCreateXMLStatusFile.Size = New System.Drawing.Size(138, 24)
        Me.cmdCreateXMLStatusFile.TabIndex = 42
        Me.cmdCreateXMLStatusFile.Text = "CreateXMLStatusFile"
        Me.cmdCreateXMLStatusFile.UseVisualStyleBackColor = False
        Me.cmdCreateXMLStatusFile.Visible = False
        '
        'cmdFinish
        '
        Me.cmdFinish.AccessibleName = "RSButtonFinish"
        Me.cmdFinish.BackColor = System.Drawing.SystemColors.Control
        Me.cmdFinish.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdFinish.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFinish.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdFinish.Location = New System.Drawing.Point(564, 464)
        Me.cmdFinish.Name = "cmdFinish"
        Me.cmdFinish.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdFinish.Size = New System.Drawing.Size(120, 30)
        Me.cmdFinish.TabIndex = 38
        Me.cmdFinish.Text = "Finish"
        Me.cmdFinish.UseVisualStyleBackColor = False
        Me.cmdFinish.Visible = False
        '
        'cmdCancel
        '
        Me.cmdCancel.AccessibleName = "RSButtonCancel"
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(564, 464)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(120, 30)
        Me.cmdCancel.TabIndex = 37
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        Me.cmdCancel.Visible = False
        '
        'cmdSaveAs
        '
        Me.cmdSaveAs.AccessibleName = "RSButtonSaveAs"
        Me.cmdSaveAs.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSaveAs.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSaveAs.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSaveAs.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSaveAs.Location = New System.Drawing.Point(438, 464)
        Me.cmdSaveAs.Name = "cmdSaveAs"
        Me.cmdSaveAs.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSaveAs.Size = New System.Drawing.Size(120, 30)
        Me.cmdSaveAs.TabIndex = 36
        Me.cmdSaveAs.Text = "Save As"
        Me.cmdSaveAs.UseVisualStyleBackColor = False
        Me.cmdSaveAs.Visible = False
        '
        'cmdOK
        '
        Me.cmdOK.AccessibleName = "RSButtonOk"
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(438, 464)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(120, 30)
        Me.cmdOK.TabIndex = 35
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        Me.cmdOK.Visible = False
        '
        'cmdContinue
        '
        Me.cmdContinue.AccessibleName = "RSButtonContinue"
        Me.cmdContinue.BackColor = System.Drawing.SystemColors.Control
        Me.cmdContinue.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdContinue.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdContinue.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdContinue.Location = New System.Drawing.Point(438, 464)
        Me.cmdContinue.Name = "cmdContinue"
        Me.cmdContinue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdContinue.Size = New System.Drawing.Size(120, 30)
        Me.cmdContinue.TabIndex = 34
        Me.cmdContinue.Text = "Continue >"
        Me.cmdContinue.UseVisualStyleBackColor = False
        Me.cmdContinue.Visible = False
        '
        'cmdNotepad
        '
        Me.cmdNotepad.AccessibleName = "RSButtonNotepad"
        Me.cmdNotepad.BackColor = System.Drawing.SystemColors.Control
        Me.cmdNotepad.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdNotepad.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdNotepad.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdNotepad.Location = New System.Drawing.Point(312, 464)
        Me.cmdNotepad.Name = "cmdNotepad"
        Me.cmdNotepad.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdNotepad.Size = New System.Drawing.Size(120, 30)
        Me.cmdNotepad.TabIndex = 33
        Me.cmdNotepad.Text = "Notepad"
        Me.cmdNotepad.UseVisualStyleBackColor = False
        Me.cmdNotepad.Visible = False
        '
        'cmdBack
        '
        Me.cmdBack.AccessibleName = "RSButtonBack"
        Me.cmdBack.BackColor = System.Drawing.SystemColors.Control
        Me.cmdBack.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdBack.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBack.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdBack.Location = New System.Drawing.Point(312, 464)
        Me.cmdBack.Name = "cmdBack"
        Me.cmdBack.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdBack.Size = New System.Drawing.Size(120, 30)
        Me.cmdBack.TabIndex = 32
        Me.cmdBack.Text = "< Back"
        Me.cmdBack.UseVisualStyleBackColor = False
        Me.cmdBack.Visible = False
        '
        'cmdFreeDriveSpace
        '
        Me.cmdFreeDriveSpace.AccessibleName = "RSButtonFreeDriveSpace"
        Me.cmdFreeDriveSpace.BackColor = System.Drawing.SystemColors.Control
        Me.cmdFreeDriveSpace.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdFreeDriveSpace.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFreeDriveSpace.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdFreeDriveSpace.Location = New System.Drawing.Point(186, 464)
        Me.cmdFreeDriveSpace.Name = "cmdFreeDriveSpace"
        Me.cmdFreeDriveSpace.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdFreeDriveSpace.Size = New System.Drawing.Size(120, 30)
        Me.cmdFreeDriveSpace.TabIndex = 31
        Me.cmdFreeDriveSpace.Text = "Free Drive Space"
        Me.cmdFreeDriveSpace.UseVisualStyleBackColor = False
        Me.cmdFreeDriveSpace.Visible = False
        '
        'cmdHelp
        '
        Me.cmdHelp.AccessibleName = "RSButtonHelp"
        Me.cmdHelp.BackColor = System.Drawing.SystemColors.Control
        Me.cmdHelp.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdHelp.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdHelp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdHelp.Location = New System.Drawing.Point(12, 464)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdHelp.Size = New System.Drawing.Size(120, 30)
        Me.cmdHelp.TabIndex = 30
        Me.cmdHelp.Text = "Help"
        Me.cmdHelp.UseVisualStyleBackColor = False
        Me.cmdHelp.Visible = False
        '
        'cmdPrint
        '
        Me.cmdPrint.AccessibleName = "RSButtonPrint"
        Me.cmdPrint.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPrint.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPrint.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrint.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPrint.Location = New System.Drawing.Point(12, 464)
        Me.cmdPrint.Name = "cmdPrint"
        Me.cmdPrint.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPrint.Size = New System.Drawing.Size(120, 30)
        Me.cmdPrint.TabIndex = 29
        Me.cmdPrint.Text = "Print"
        Me.cmdPrint.UseVisualStyleBackColor = False
        Me.cmdPrint.Visible = False
        '
        'TimerWelcome
        '
        Me.TimerWelcome.Interval = 2000
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(0, 454)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(705, 4)
        Me.Frame2.TabIndex = 1
        Me.Frame2.TabStop = False
        '
        'frame1
        '
        Me.frame1.BackColor = System.Drawing.SystemColors.Control
        Me.frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frame1.Location = New System.Drawing.Point(0, 63)
        Me.frame1.Name = "frame1"
        Me.frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frame1.Size = New System.Drawing.Size(705, 4)
        Me.frame1.TabIndex = 0
        Me.frame1.TabStop = False
        '
        'cmdInstall
        '
        Me.cmdInstall.AccessibleName = "RSButtonInstall"
        Me.cmdInstall.BackColor = System.Drawing.SystemColors.Control
        Me.cmdInstall.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdInstall.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdInstall.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdInstall.Location = New System.Drawing.Point(438, 464)
        Me.cmdInstall.Name = "cmdInstall"
        Me.cmdInstall.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdInstall.Size = New System.Drawing.Size(120, 30)
        Me.cmdInstall.TabIndex = 40
        Me.cmdInstall.Text = "Install"
        Me.cmdInstall.UseVisualStyleBackColor = False
        Me.cmdInstall.Visible = False
        '
        'lblSubTitle
        '
        Me.lblSubTitle.BackColor = System.Drawing.Color.Transparent
        Me.lblSubTitle.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSubTitle.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSubTitle.ForeColor = System.Drawing.Color.White
        Me.lblSubTitle.Location = New System.Drawing.Point(24, 29)
        Me.lblSubTitle.Name = "lblSubTitle"
        Me.lblSubTitle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSubTitle.Size = New System.Drawing.Size(672, 33)
        Me.lblSubTitle.TabIndex = 3
        Me.lblSubTitle.Text = "SubTitle"
        '
        'lblAbordMessage
        '
        Me.lblAbordMessage.BackColor = System.Drawing.Color.Transparent
        Me.lblAbordMessage.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAbordMessage.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAbordMessage.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAbordMessage.Location = New System.Drawing.Point(0, 464)
        Me.lblAbordMessage.Name = "lblAbordMessage"
        Me.lblAbordMessage.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAbordMessage.Size = New System.Drawing.Size(705, 40)
        Me.lblAbordMessage.TabIndex = 23
        Me.lblAbordMessage.Visible = False
        '
        'lblTitle
        '
        Me.lblTitle.BackColor = System.Drawing.Color.Transparent
        Me.lblTitle.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTitle.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.ForeColor = System.Drawing.Color.White
        Me.lblTitle.Location = New System.Drawing.Point(16, 8)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTitle.Size = New System.Drawing.Size(680, 18)
        Me.lblTitle.TabIndex = 2
        Me.lblTitle.Text = "Title"
        '
        'imgHeader
        '
        Me.imgHeader.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgHeader.Location = New System.Drawing.Point(0, 0)
        Me.imgHeader.Name = "imgHeader"
        Me.imgHeader.Size = New System.Drawing.Size(705, 65)
        Me.imgHeader.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.imgHeader.TabIndex = 45
        Me.imgHeader.TabStop = False
        '
        'PrintDialog1
        '
        Me.PrintDialog1.UseEXDialog = True
        '
        'dcInstallation1
        '
        Me.dcInstallation1.AutoValidate = System.Windows.Forms.AutoValidate.EnablePreventFocusChange
        Me.dcInstallation1.CancelSetup = False
        Me.dcInstallation1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dcInstallation1.Location = New System.Drawing.Point(-1333, 0)
        Me.dcInstallation1.Name = "dcInstallation1"
        Me.dcInstallation1.Size = New System.Drawing.Size(705, 455)
        Me.dcInstallation1.TabIndex = 24
        Me.dcInstallation1.TimerEnabled = False
        '
        'dcProducts1
        '
        Me.dcProducts1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dcProducts1.Location = New System.Drawing.Point(-1333, 67)
        Me.dcProducts1.Name = "dcProducts1"
        Me.dcProducts1.Size = New System.Drawing.Size(705, 391)
        Me.dcProducts1.TabIndex = 46
        '
        'dcWelcome1
        '
        Me.dcWelcome1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dcWelcome1.Location = New System.Drawing.Point(-1333, 0)
        Me.dcWelcome1.Name = "dcWelcome1"
        Me.dcWelcome1.Size = New System.Drawing.Size(705, 455)
        Me.dcWelcome1.TabIndex = 18
        '
        'dcDone1
        '
        Me.dcDone1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dcDone1.Location = New System.Drawing.Point(-1333, 0)
        Me.dcDone1.Name = "dcDone1"
        Me.dcDone1.Size = New System.Drawing.Size(705, 455)
        Me.dcDone1.TabIndex = 16
        '
        'dcSetupLanguage1
        '
        Me.dcSetupLanguage1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dcSetupLanguage1.Location = New System.Drawing.Point(-1333, 0)
        Me.dcSetupLanguage1.LockSetupLanguage = False
        Me.dcSetupLanguage1.Name = "dcSetupLanguage1"
        Me.dcSetupLanguage1.Size = New System.Drawing.Size(705, 455)
        Me.dcSetupLanguage1.TabIndex = 6
        '
        'dcWelcome21
        '
        Me.dcWelcome21.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dcWelcome21.Location = New System.Drawing.Point(-1333, 0)
        Me.dcWelcome21.Name = "dcWelcome21"
        Me.dcWelcome21.Size = New System.Drawing.Size(705, 455)
        Me.dcWelcome21.TabIndex = 4
        '
        'dcSearch1
        '
        Me.dcSearch1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dcSearch1.Location = New System.Drawing.Point(-1333, 67)
        Me.dcSearch1.Name = "dcSearch1"
        Me.dcSearch1.Size = New System.Drawing.Size(705, 391)
        Me.dcSearch1.TabIndex = 7
        '
        'dcRecord1
        '
        Me.dcRecord1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dcRecord1.Location = New System.Drawing.Point(-1333, 67)
        Me.dcRecord1.Name = "dcRecord1"
        Me.dcRecord1.Size = New System.Drawing.Size(705, 391)
        Me.dcRecord1.TabIndex = 8
        '
        'dcReadMe1
        '
        Me.dcReadMe1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dcReadMe1.Location = New System.Drawing.Point(-1333, 67)
        Me.dcReadMe1.Name = "dcReadMe1"
        Me.dcReadMe1.Size = New System.Drawing.Size(705, 391)
        Me.dcReadMe1.TabIndex = 9
        '
        'dcLicense1
        '
        Me.dcLicense1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dcLicense1.Location = New System.Drawing.Point(-1333, 67)
        Me.dcLicense1.Name = "dcLicense1"
        Me.dcLicense1.Size = New System.Drawing.Size(705, 391)
        Me.dcLicense1.TabIndex = 11
        '
        'dcLanguage1
        '
        Me.dcLanguage1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dcLanguage1.Location = New System.Drawing.Point(-1333, 67)
        Me.dcLanguage1.Name = "dcLanguage1"
        Me.dcLanguage1.Size = New System.Drawing.Size(705, 391)
        Me.dcLanguage1.TabIndex = 12
        '
        'dcInstallType1
        '
        Me.dcInstallType1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dcInstallType1.Location = New System.Drawing.Point(-1333, 67)
        Me.dcInstallType1.Name = "dcInstallType1"
        Me.dcInstallType1.Size = New System.Drawing.Size(705, 391)
        Me.dcInstallType1.TabIndex = 13
        '
        'dcInformation1
        '
        Me.dcInformation1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dcInformation1.Location = New System.Drawing.Point(-1333, 67)
        Me.dcInformation1.Name = "dcInformation1"
        Me.dcInformation1.Size = New System.Drawing.Size(705, 391)
        Me.dcInformation1.TabIndex = 14
        '
        'dcIdentification1
        '
        Me.dcIdentification1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dcIdentification1.Location = New System.Drawing.Point(-1333, 67)
        Me.dcIdentification1.Name = "dcIdentification1"
        Me.dcIdentification1.Size = New System.Drawing.Size(705, 391)
        Me.dcIdentification1.TabIndex = 15
        '
        'dcBrowseDir1
        '
        Me.dcBrowseDir1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dcBrowseDir1.Location = New System.Drawing.Point(-1300, 67)
        Me.dcBrowseDir1.Name = "dcBrowseDir1"
        Me.dcBrowseDir1.Size = New System.Drawing.Size(705, 391)
        Me.dcBrowseDir1.TabIndex = 19
        '
        'dcCustomSetupHelp1
        '
        Me.dcCustomSetupHelp1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dcCustomSetupHelp1.Location = New System.Drawing.Point(-1333, 67)
        Me.dcCustomSetupHelp1.Name = "dcCustomSetupHelp1"
        Me.dcCustomSetupHelp1.Size = New System.Drawing.Size(705, 391)
        Me.dcCustomSetupHelp1.TabIndex = 20
        '
        'dcFreeDriveSpace1
        '
        Me.dcFreeDriveSpace1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dcFreeDriveSpace1.Location = New System.Drawing.Point(-1333, 67)
        Me.dcFreeDriveSpace1.Name = "dcFreeDriveSpace1"
        Me.dcFreeDriveSpace1.Size = New System.Drawing.Size(705, 391)
        Me.dcFreeDriveSpace1.TabIndex = 21
        '
        'dcLicenseNeeded1
        '
        Me.dcLicenseNeeded1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dcLicenseNeeded1.Location = New System.Drawing.Point(-1333, 67)
        Me.dcLicenseNeeded1.Name = "dcLicenseNeeded1"
        Me.dcLicenseNeeded1.Size = New System.Drawing.Size(705, 391)
        Me.dcLicenseNeeded1.TabIndex = 22
        '
        'dcUserOrPackage1
        '
        Me.dcUserOrPackage1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dcUserOrPackage1.Location = New System.Drawing.Point(-1333, 67)
        Me.dcUserOrPackage1.Name = "dcUserOrPackage1"
        Me.dcUserOrPackage1.Size = New System.Drawing.Size(705, 391)
        Me.dcUserOrPackage1.TabIndex = 26
        '
        'dcTermInstallation1
        '
        Me.dcTermInstallation1.BackColor = System.Drawing.Color.FromArgb(CType(CType(246, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.dcTermInstallation1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dcTermInstallation1.Location = New System.Drawing.Point(-1333, 67)
        Me.dcTermInstallation1.Name = "dcTermInstallation1"
        Me.dcTermInstallation1.Size = New System.Drawing.Size(705, 391)
        Me.dcTermInstallation1.TabIndex = 28
        '
        'dcRichTxtInformation1
        '
        Me.dcRichTxtInformation1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dcRichTxtInformation1.Location = New System.Drawing.Point(-1333, 67)
        Me.dcRichTxtInformation1.Name = "dcRichTxtInformation1"
        Me.dcRichTxtInformation1.Size = New System.Drawing.Size(705, 391)
        Me.dcRichTxtInformation1.TabIndex = 39
        '
        'dcSQL1
        '
        Me.dcSQL1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dcSQL1.Location = New System.Drawing.Point(-1333, 67)
        Me.dcSQL1.Name = "dcSQL1"
        Me.dcSQL1.Size = New System.Drawing.Size(705, 391)
        Me.dcSQL1.TabIndex = 41
        '
        'dcPackages1
        '
        Me.dcPackages1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dcPackages1.Location = New System.Drawing.Point(-1333, 67)
        Me.dcPackages1.Name = "dcPackages1"
        Me.dcPackages1.Size = New System.Drawing.Size(705, 391)
        Me.dcPackages1.TabIndex = 48
        '
        'dcProductSelected1
        '
        Me.dcProductSelected1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dcProductSelected1.Location = New System.Drawing.Point(-1333, 67)
        Me.dcProductSelected1.Name = "dcProductSelected1"
        Me.dcProductSelected1.Size = New System.Drawing.Size(705, 391)
        Me.dcProductSelected1.TabIndex = 47
        Me.dcProductSelected1.TreeViewListHeight = 344
        '
        'MainDialog
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(704, 501)
        Me.ControlBox = False
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.cmdFreeDriveSpace)
        Me.Controls.Add(Me.dcInstallation1)
        Me.Controls.Add(Me.dcProducts1)
        Me.Controls.Add(Me.txtDialogStatus)
        Me.Controls.Add(Me.txtCreateXMLDate)
        Me.Controls.Add(Me.cmdCreateXMLStatusFile)
        Me.Controls.Add(Me.cmdNotepad)
        Me.Controls.Add(Me.cmdBack)
        Me.Controls.Add(Me.cmdHelp)
        Me.Controls.Add(Me.cmdPrint)
        Me.Controls.Add(Me.dcWelcome1)
        Me.Controls.Add(Me.dcDone1)
        Me.Controls.Add(Me.dcSetupLanguage1)
        Me.Controls.Add(Me.dcWelcome21)
        Me.Controls.Add(Me.frame1)
        Me.Controls.Add(Me.dcSearch1)
        Me.Controls.Add(Me.dcRecord1)
        Me.Controls.Add(Me.dcReadMe1)
        Me.Controls.Add(Me.dcLicense1)
        Me.Controls.Add(Me.dcLanguage1)
        Me.Controls.Add(Me.dcInstallType1)
        Me.Controls.Add(Me.dcInformation1)
        Me.Controls.Add(Me.dcIdentification1)
        Me.Controls.Add(Me.dcBrowseDir1)
        Me.Controls.Add(Me.dcCustomSetupHelp1)
        Me.Controls.Add(Me.dcFreeDriveSpace1)
        Me.Controls.Add(Me.dcLicenseNeeded1)
        Me.Controls.Add(Me.dcUserOrPackage1)
        Me.Controls.Add(Me.dcTermInstallation1)
        Me.Controls.Add(Me.dcRichTxtInformation1)
        Me.Controls.Add(Me.dcSQL1)
        Me.Controls.Add(Me.lblSubTitle)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.cmdSaveAs)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdContinue)
        Me.Controls.Add(Me.cmdInstall)
        Me.Controls.Add(Me.imgHeader)
        Me.Controls.Add(Me.dcPackages1)
        Me.Controls.Add(Me.dcProductSelected1)
        Me.Controls.Add(Me.cmdFinish)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.lblAbordMessage)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(3, 29)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "MainDialog"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Setup"
        Me.TransparencyKey = System.Drawing.Color.Fuchsia
        CType(Me.imgHeader, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

	End Sub
End Class
End Namespace
