<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWebScheduler
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmWebScheduler))
        Me.chkRecalculate = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chk_AbsenteeMailForEmployee = New System.Windows.Forms.CheckBox()
        Me.chk_LateEarlyMailEmployee = New System.Windows.Forms.CheckBox()
        Me.grpFileUploadOptions = New System.Windows.Forms.GroupBox()
        Me.grpFTP = New System.Windows.Forms.GroupBox()
        Me.btn_TestFTP = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.txt_FTPAttLogsDirectory = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txt_UserName = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txt_Password = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txt_HostName = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.chk_IsProxyEnable = New System.Windows.Forms.CheckBox()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txt_ProxyUserName = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txt_ProxyPassword = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txt_ProxyAddress = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.rdoFTP = New System.Windows.Forms.RadioButton()
        Me.lblError = New System.Windows.Forms.Label()
        Me.rdoFolder = New System.Windows.Forms.RadioButton()
        Me.grpFOLDER = New System.Windows.Forms.GroupBox()
        Me.btn_BrowseAttlogs = New System.Windows.Forms.Button()
        Me.txt_AttLogPath = New System.Windows.Forms.TextBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.chk_IncludeHeader = New System.Windows.Forms.CheckBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.drp_DateFormat = New System.Windows.Forms.ComboBox()
        Me.drp_FileExtension = New System.Windows.Forms.ComboBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.txt_FilePrefix = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.drp_FieldSeperartor = New System.Windows.Forms.ComboBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.chk_FileUpload = New System.Windows.Forms.CheckBox()
        Me.Chk_SendAbsentNotification = New System.Windows.Forms.CheckBox()
        Me.Chk_SendLateEarlyNotification = New System.Windows.Forms.CheckBox()
        Me.btnCustomFormat = New System.Windows.Forms.Button()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btn_Minimise = New System.Windows.Forms.Button()
        Me.btnStop = New System.Windows.Forms.Button()
        Me.dtpRecalculateDate = New System.Windows.Forms.DateTimePicker()
        Me.btnResetDateTime = New System.Windows.Forms.Button()
        Me.btnStart = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.drpMN = New System.Windows.Forms.ComboBox()
        Me.drpHR = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.tmrMain = New System.Windows.Forms.Timer(Me.components)
        Me.FBD = New System.Windows.Forms.FolderBrowserDialog()
        Me.NotfyIcon = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.DeviceActivationCodeWebService1 = New Global.WebScheduler.DeviceActivationCodeWebService1.DeviceActivationCodeWebService()
        Me.chkSFTP = New System.Windows.Forms.CheckBox()
        Me.GroupBox1.SuspendLayout()
        Me.grpFileUploadOptions.SuspendLayout()
        Me.grpFTP.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.grpFOLDER.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkRecalculate
        '
        Me.chkRecalculate.AutoSize = True
        Me.chkRecalculate.Checked = True
        Me.chkRecalculate.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRecalculate.Enabled = False
        Me.chkRecalculate.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRecalculate.Location = New System.Drawing.Point(20, 15)
        Me.chkRecalculate.Name = "chkRecalculate"
        Me.chkRecalculate.Size = New System.Drawing.Size(177, 21)
        Me.chkRecalculate.TabIndex = 0
        Me.chkRecalculate.Text = "Recalculate Attendance"
        Me.chkRecalculate.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(40, 41)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(140, 17)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "And Upload Data to :"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chk_AbsenteeMailForEmployee)
        Me.GroupBox1.Controls.Add(Me.chk_LateEarlyMailEmployee)
        Me.GroupBox1.Controls.Add(Me.grpFileUploadOptions)
        Me.GroupBox1.Controls.Add(Me.chk_FileUpload)
        Me.GroupBox1.Controls.Add(Me.Chk_SendAbsentNotification)
        Me.GroupBox1.Controls.Add(Me.Chk_SendLateEarlyNotification)
        Me.GroupBox1.Controls.Add(Me.btnCustomFormat)
        Me.GroupBox1.Controls.Add(Me.Label16)
        Me.GroupBox1.Controls.Add(Me.btnClose)
        Me.GroupBox1.Controls.Add(Me.btn_Minimise)
        Me.GroupBox1.Controls.Add(Me.btnStop)
        Me.GroupBox1.Controls.Add(Me.dtpRecalculateDate)
        Me.GroupBox1.Controls.Add(Me.btnResetDateTime)
        Me.GroupBox1.Controls.Add(Me.btnStart)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.drpMN)
        Me.GroupBox1.Controls.Add(Me.drpHR)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.chkRecalculate)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(12, -2)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(772, 714)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        '
        'chk_AbsenteeMailForEmployee
        '
        Me.chk_AbsenteeMailForEmployee.AutoSize = True
        Me.chk_AbsenteeMailForEmployee.Location = New System.Drawing.Point(359, 605)
        Me.chk_AbsenteeMailForEmployee.Name = "chk_AbsenteeMailForEmployee"
        Me.chk_AbsenteeMailForEmployee.Size = New System.Drawing.Size(174, 17)
        Me.chk_AbsenteeMailForEmployee.TabIndex = 149
        Me.chk_AbsenteeMailForEmployee.Text = "Send Absent email to employee"
        Me.chk_AbsenteeMailForEmployee.UseVisualStyleBackColor = True
        '
        'chk_LateEarlyMailEmployee
        '
        Me.chk_LateEarlyMailEmployee.AutoSize = True
        Me.chk_LateEarlyMailEmployee.Location = New System.Drawing.Point(358, 579)
        Me.chk_LateEarlyMailEmployee.Name = "chk_LateEarlyMailEmployee"
        Me.chk_LateEarlyMailEmployee.Size = New System.Drawing.Size(190, 17)
        Me.chk_LateEarlyMailEmployee.TabIndex = 148
        Me.chk_LateEarlyMailEmployee.Text = "Send Late/Early email to employee"
        Me.chk_LateEarlyMailEmployee.UseVisualStyleBackColor = True
        '
        'grpFileUploadOptions
        '
        Me.grpFileUploadOptions.Controls.Add(Me.grpFTP)
        Me.grpFileUploadOptions.Controls.Add(Me.rdoFTP)
        Me.grpFileUploadOptions.Controls.Add(Me.lblError)
        Me.grpFileUploadOptions.Controls.Add(Me.rdoFolder)
        Me.grpFileUploadOptions.Controls.Add(Me.grpFOLDER)
        Me.grpFileUploadOptions.Controls.Add(Me.GroupBox4)
        Me.grpFileUploadOptions.Controls.Add(Me.Label18)
        Me.grpFileUploadOptions.Location = New System.Drawing.Point(22, 109)
        Me.grpFileUploadOptions.Name = "grpFileUploadOptions"
        Me.grpFileUploadOptions.Size = New System.Drawing.Size(741, 446)
        Me.grpFileUploadOptions.TabIndex = 147
        Me.grpFileUploadOptions.TabStop = False
        Me.grpFileUploadOptions.Text = "File Upload Options"
        '
        'grpFTP
        '
        Me.grpFTP.Controls.Add(Me.btn_TestFTP)
        Me.grpFTP.Controls.Add(Me.GroupBox3)
        Me.grpFTP.Controls.Add(Me.GroupBox2)
        Me.grpFTP.Location = New System.Drawing.Point(3, 43)
        Me.grpFTP.Name = "grpFTP"
        Me.grpFTP.Size = New System.Drawing.Size(720, 187)
        Me.grpFTP.TabIndex = 39
        Me.grpFTP.TabStop = False
        '
        'btn_TestFTP
        '
        Me.btn_TestFTP.Location = New System.Drawing.Point(341, 137)
        Me.btn_TestFTP.Name = "btn_TestFTP"
        Me.btn_TestFTP.Size = New System.Drawing.Size(106, 23)
        Me.btn_TestFTP.TabIndex = 35
        Me.btn_TestFTP.Text = "Test Connection"
        Me.btn_TestFTP.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.chkSFTP)
        Me.GroupBox3.Controls.Add(Me.txt_FTPAttLogsDirectory)
        Me.GroupBox3.Controls.Add(Me.Label11)
        Me.GroupBox3.Controls.Add(Me.txt_UserName)
        Me.GroupBox3.Controls.Add(Me.Label13)
        Me.GroupBox3.Controls.Add(Me.txt_Password)
        Me.GroupBox3.Controls.Add(Me.Label14)
        Me.GroupBox3.Controls.Add(Me.txt_HostName)
        Me.GroupBox3.Controls.Add(Me.Label15)
        Me.GroupBox3.Location = New System.Drawing.Point(10, 10)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(309, 169)
        Me.GroupBox3.TabIndex = 36
        Me.GroupBox3.TabStop = False
        '
        'txt_FTPAttLogsDirectory
        '
        Me.txt_FTPAttLogsDirectory.Location = New System.Drawing.Point(72, 115)
        Me.txt_FTPAttLogsDirectory.Name = "txt_FTPAttLogsDirectory"
        Me.txt_FTPAttLogsDirectory.Size = New System.Drawing.Size(218, 20)
        Me.txt_FTPAttLogsDirectory.TabIndex = 18
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(20, 118)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(49, 13)
        Me.Label11.TabIndex = 21
        Me.Label11.Text = "Directory"
        '
        'txt_UserName
        '
        Me.txt_UserName.Location = New System.Drawing.Point(72, 48)
        Me.txt_UserName.Name = "txt_UserName"
        Me.txt_UserName.Size = New System.Drawing.Size(218, 20)
        Me.txt_UserName.TabIndex = 14
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(9, 51)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(60, 13)
        Me.Label13.TabIndex = 19
        Me.Label13.Text = "User Name"
        '
        'txt_Password
        '
        Me.txt_Password.Location = New System.Drawing.Point(72, 80)
        Me.txt_Password.Name = "txt_Password"
        Me.txt_Password.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txt_Password.Size = New System.Drawing.Size(218, 20)
        Me.txt_Password.TabIndex = 16
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(16, 83)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(53, 13)
        Me.Label14.TabIndex = 15
        Me.Label14.Text = "Password"
        '
        'txt_HostName
        '
        Me.txt_HostName.Location = New System.Drawing.Point(72, 16)
        Me.txt_HostName.Name = "txt_HostName"
        Me.txt_HostName.Size = New System.Drawing.Size(218, 20)
        Me.txt_HostName.TabIndex = 13
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(9, 19)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(60, 13)
        Me.Label15.TabIndex = 12
        Me.Label15.Text = "Host Name"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.TextBox1)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.chk_IsProxyEnable)
        Me.GroupBox2.Controls.Add(Me.TextBox2)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.txt_ProxyUserName)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.txt_ProxyPassword)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.txt_ProxyAddress)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Location = New System.Drawing.Point(341, 13)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(363, 116)
        Me.GroupBox2.TabIndex = 34
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "                 "
        '
        'TextBox1
        '
        Me.TextBox1.Enabled = False
        Me.TextBox1.Location = New System.Drawing.Point(140, 150)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(187, 20)
        Me.TextBox1.TabIndex = 5
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(4, 153)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(133, 13)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "Attendance Logs Directory"
        '
        'chk_IsProxyEnable
        '
        Me.chk_IsProxyEnable.AutoSize = True
        Me.chk_IsProxyEnable.Location = New System.Drawing.Point(12, 0)
        Me.chk_IsProxyEnable.Name = "chk_IsProxyEnable"
        Me.chk_IsProxyEnable.Size = New System.Drawing.Size(52, 17)
        Me.chk_IsProxyEnable.TabIndex = 10
        Me.chk_IsProxyEnable.Text = "Proxy"
        Me.chk_IsProxyEnable.UseVisualStyleBackColor = True
        '
        'TextBox2
        '
        Me.TextBox2.Enabled = False
        Me.TextBox2.Location = New System.Drawing.Point(140, 118)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(187, 20)
        Me.TextBox2.TabIndex = 4
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(22, 121)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(115, 13)
        Me.Label7.TabIndex = 8
        Me.Label7.Text = " Device Logs Directory"
        '
        'txt_ProxyUserName
        '
        Me.txt_ProxyUserName.Enabled = False
        Me.txt_ProxyUserName.Location = New System.Drawing.Point(140, 54)
        Me.txt_ProxyUserName.Name = "txt_ProxyUserName"
        Me.txt_ProxyUserName.Size = New System.Drawing.Size(218, 20)
        Me.txt_ProxyUserName.TabIndex = 2
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(48, 57)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(89, 13)
        Me.Label8.TabIndex = 6
        Me.Label8.Text = "Proxy User Name"
        '
        'txt_ProxyPassword
        '
        Me.txt_ProxyPassword.Enabled = False
        Me.txt_ProxyPassword.Location = New System.Drawing.Point(140, 86)
        Me.txt_ProxyPassword.Name = "txt_ProxyPassword"
        Me.txt_ProxyPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txt_ProxyPassword.Size = New System.Drawing.Size(218, 20)
        Me.txt_ProxyPassword.TabIndex = 3
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(55, 89)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(82, 13)
        Me.Label9.TabIndex = 2
        Me.Label9.Text = "Proxy Password"
        '
        'txt_ProxyAddress
        '
        Me.txt_ProxyAddress.Enabled = False
        Me.txt_ProxyAddress.Location = New System.Drawing.Point(140, 22)
        Me.txt_ProxyAddress.Name = "txt_ProxyAddress"
        Me.txt_ProxyAddress.Size = New System.Drawing.Size(218, 20)
        Me.txt_ProxyAddress.TabIndex = 1
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(63, 25)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(74, 13)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "Proxy Address"
        '
        'rdoFTP
        '
        Me.rdoFTP.AutoSize = True
        Me.rdoFTP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdoFTP.Location = New System.Drawing.Point(3, 28)
        Me.rdoFTP.Name = "rdoFTP"
        Me.rdoFTP.Size = New System.Drawing.Size(48, 17)
        Me.rdoFTP.TabIndex = 38
        Me.rdoFTP.TabStop = True
        Me.rdoFTP.Text = "FTP"
        Me.rdoFTP.UseVisualStyleBackColor = True
        '
        'lblError
        '
        Me.lblError.AutoSize = True
        Me.lblError.ForeColor = System.Drawing.Color.Red
        Me.lblError.Location = New System.Drawing.Point(0, 223)
        Me.lblError.Name = "lblError"
        Me.lblError.Size = New System.Drawing.Size(0, 13)
        Me.lblError.TabIndex = 37
        '
        'rdoFolder
        '
        Me.rdoFolder.AutoSize = True
        Me.rdoFolder.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdoFolder.Location = New System.Drawing.Point(3, 236)
        Me.rdoFolder.Name = "rdoFolder"
        Me.rdoFolder.Size = New System.Drawing.Size(60, 17)
        Me.rdoFolder.TabIndex = 36
        Me.rdoFolder.TabStop = True
        Me.rdoFolder.Text = "Folder"
        Me.rdoFolder.UseVisualStyleBackColor = True
        '
        'grpFOLDER
        '
        Me.grpFOLDER.Controls.Add(Me.btn_BrowseAttlogs)
        Me.grpFOLDER.Controls.Add(Me.txt_AttLogPath)
        Me.grpFOLDER.Location = New System.Drawing.Point(3, 251)
        Me.grpFOLDER.Name = "grpFOLDER"
        Me.grpFOLDER.Size = New System.Drawing.Size(371, 57)
        Me.grpFOLDER.TabIndex = 27
        Me.grpFOLDER.TabStop = False
        '
        'btn_BrowseAttlogs
        '
        Me.btn_BrowseAttlogs.Location = New System.Drawing.Point(320, 19)
        Me.btn_BrowseAttlogs.Name = "btn_BrowseAttlogs"
        Me.btn_BrowseAttlogs.Size = New System.Drawing.Size(34, 23)
        Me.btn_BrowseAttlogs.TabIndex = 14
        Me.btn_BrowseAttlogs.Text = "..."
        Me.btn_BrowseAttlogs.UseVisualStyleBackColor = True
        '
        'txt_AttLogPath
        '
        Me.txt_AttLogPath.Enabled = False
        Me.txt_AttLogPath.Location = New System.Drawing.Point(10, 20)
        Me.txt_AttLogPath.Name = "txt_AttLogPath"
        Me.txt_AttLogPath.Size = New System.Drawing.Size(304, 20)
        Me.txt_AttLogPath.TabIndex = 13
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.chk_IncludeHeader)
        Me.GroupBox4.Controls.Add(Me.Label20)
        Me.GroupBox4.Controls.Add(Me.drp_DateFormat)
        Me.GroupBox4.Controls.Add(Me.drp_FileExtension)
        Me.GroupBox4.Controls.Add(Me.Label17)
        Me.GroupBox4.Controls.Add(Me.Label19)
        Me.GroupBox4.Controls.Add(Me.txt_FilePrefix)
        Me.GroupBox4.Controls.Add(Me.Label12)
        Me.GroupBox4.Controls.Add(Me.drp_FieldSeperartor)
        Me.GroupBox4.Location = New System.Drawing.Point(9, 356)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(721, 74)
        Me.GroupBox4.TabIndex = 142
        Me.GroupBox4.TabStop = False
        '
        'chk_IncludeHeader
        '
        Me.chk_IncludeHeader.AutoSize = True
        Me.chk_IncludeHeader.Checked = True
        Me.chk_IncludeHeader.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chk_IncludeHeader.Location = New System.Drawing.Point(590, 49)
        Me.chk_IncludeHeader.Name = "chk_IncludeHeader"
        Me.chk_IncludeHeader.Size = New System.Drawing.Size(123, 17)
        Me.chk_IncludeHeader.TabIndex = 142
        Me.chk_IncludeHeader.Text = "Include CSV Header"
        Me.chk_IncludeHeader.UseVisualStyleBackColor = True
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(167, 23)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(33, 13)
        Me.Label20.TabIndex = 141
        Me.Label20.Text = "Suffix"
        '
        'drp_DateFormat
        '
        Me.drp_DateFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.drp_DateFormat.FormattingEnabled = True
        Me.drp_DateFormat.Items.AddRange(New Object() {"dd MM yyyy", "MM dd yyyy", "yyyy-MM-dd", "dd-MM-yyyy", "MM-dd-yyyy"})
        Me.drp_DateFormat.Location = New System.Drawing.Point(212, 19)
        Me.drp_DateFormat.Name = "drp_DateFormat"
        Me.drp_DateFormat.Size = New System.Drawing.Size(115, 21)
        Me.drp_DateFormat.TabIndex = 140
        '
        'drp_FileExtension
        '
        Me.drp_FileExtension.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.drp_FileExtension.FormattingEnabled = True
        Me.drp_FileExtension.Items.AddRange(New Object() {"csv", "txt", "dat"})
        Me.drp_FileExtension.Location = New System.Drawing.Point(629, 19)
        Me.drp_FileExtension.Name = "drp_FileExtension"
        Me.drp_FileExtension.Size = New System.Drawing.Size(76, 21)
        Me.drp_FileExtension.TabIndex = 134
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(551, 23)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(72, 13)
        Me.Label17.TabIndex = 135
        Me.Label17.Text = "File Extension"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(13, 23)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(83, 13)
        Me.Label19.TabIndex = 138
        Me.Label19.Text = "File Name Prefix"
        '
        'txt_FilePrefix
        '
        Me.txt_FilePrefix.Location = New System.Drawing.Point(97, 19)
        Me.txt_FilePrefix.Name = "txt_FilePrefix"
        Me.txt_FilePrefix.Size = New System.Drawing.Size(64, 20)
        Me.txt_FilePrefix.TabIndex = 139
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(339, 22)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(78, 13)
        Me.Label12.TabIndex = 131
        Me.Label12.Text = "Field Seperator"
        '
        'drp_FieldSeperartor
        '
        Me.drp_FieldSeperartor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.drp_FieldSeperartor.FormattingEnabled = True
        Me.drp_FieldSeperartor.Items.AddRange(New Object() {"None", "Comma", "Space", "Tab"})
        Me.drp_FieldSeperartor.Location = New System.Drawing.Point(423, 20)
        Me.drp_FieldSeperartor.Name = "drp_FieldSeperartor"
        Me.drp_FieldSeperartor.Size = New System.Drawing.Size(122, 21)
        Me.drp_FieldSeperartor.TabIndex = 132
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(6, 335)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(69, 13)
        Me.Label18.TabIndex = 136
        Me.Label18.Text = "File Format"
        '
        'chk_FileUpload
        '
        Me.chk_FileUpload.AutoSize = True
        Me.chk_FileUpload.Location = New System.Drawing.Point(23, 76)
        Me.chk_FileUpload.Name = "chk_FileUpload"
        Me.chk_FileUpload.Size = New System.Drawing.Size(79, 17)
        Me.chk_FileUpload.TabIndex = 146
        Me.chk_FileUpload.Text = "File Upload"
        Me.chk_FileUpload.UseVisualStyleBackColor = True
        '
        'Chk_SendAbsentNotification
        '
        Me.Chk_SendAbsentNotification.AutoSize = True
        Me.Chk_SendAbsentNotification.Location = New System.Drawing.Point(22, 605)
        Me.Chk_SendAbsentNotification.Name = "Chk_SendAbsentNotification"
        Me.Chk_SendAbsentNotification.Size = New System.Drawing.Size(298, 17)
        Me.Chk_SendAbsentNotification.TabIndex = 145
        Me.Chk_SendAbsentNotification.Text = "Send eMail Notification of Absentees for department head"
        Me.Chk_SendAbsentNotification.UseVisualStyleBackColor = True
        '
        'Chk_SendLateEarlyNotification
        '
        Me.Chk_SendLateEarlyNotification.AutoSize = True
        Me.Chk_SendLateEarlyNotification.Location = New System.Drawing.Point(22, 579)
        Me.Chk_SendLateEarlyNotification.Name = "Chk_SendLateEarlyNotification"
        Me.Chk_SendLateEarlyNotification.Size = New System.Drawing.Size(316, 17)
        Me.Chk_SendLateEarlyNotification.TabIndex = 144
        Me.Chk_SendLateEarlyNotification.Text = "Send eMail of Late Coming / Early Going for department head"
        Me.Chk_SendLateEarlyNotification.UseVisualStyleBackColor = True
        '
        'btnCustomFormat
        '
        Me.btnCustomFormat.Location = New System.Drawing.Point(300, 13)
        Me.btnCustomFormat.Name = "btnCustomFormat"
        Me.btnCustomFormat.Size = New System.Drawing.Size(97, 23)
        Me.btnCustomFormat.TabIndex = 143
        Me.btnCustomFormat.Text = "Custom Format"
        Me.btnCustomFormat.UseVisualStyleBackColor = True
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(346, 664)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(119, 13)
        Me.Label16.TabIndex = 133
        Me.Label16.Text = "Last Recalculated Date"
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(667, 14)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(99, 23)
        Me.btnClose.TabIndex = 36
        Me.btnClose.Text = "Close Scheduler"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'btn_Minimise
        '
        Me.btn_Minimise.Location = New System.Drawing.Point(564, 14)
        Me.btn_Minimise.Name = "btn_Minimise"
        Me.btn_Minimise.Size = New System.Drawing.Size(97, 23)
        Me.btn_Minimise.TabIndex = 32
        Me.btn_Minimise.Text = "Minimise to Tray"
        Me.btn_Minimise.UseVisualStyleBackColor = True
        '
        'btnStop
        '
        Me.btnStop.Location = New System.Drawing.Point(478, 13)
        Me.btnStop.Name = "btnStop"
        Me.btnStop.Size = New System.Drawing.Size(71, 23)
        Me.btnStop.TabIndex = 31
        Me.btnStop.Text = "Stop"
        Me.btnStop.UseVisualStyleBackColor = True
        '
        'dtpRecalculateDate
        '
        Me.dtpRecalculateDate.CustomFormat = "dd MMM yyyy"
        Me.dtpRecalculateDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpRecalculateDate.Location = New System.Drawing.Point(474, 660)
        Me.dtpRecalculateDate.Name = "dtpRecalculateDate"
        Me.dtpRecalculateDate.Size = New System.Drawing.Size(122, 20)
        Me.dtpRecalculateDate.TabIndex = 29
        '
        'btnResetDateTime
        '
        Me.btnResetDateTime.Location = New System.Drawing.Point(620, 657)
        Me.btnResetDateTime.Name = "btnResetDateTime"
        Me.btnResetDateTime.Size = New System.Drawing.Size(87, 23)
        Me.btnResetDateTime.TabIndex = 28
        Me.btnResetDateTime.Text = "Save"
        Me.btnResetDateTime.UseVisualStyleBackColor = True
        '
        'btnStart
        '
        Me.btnStart.Location = New System.Drawing.Point(403, 13)
        Me.btnStart.Name = "btnStart"
        Me.btnStart.Size = New System.Drawing.Size(63, 23)
        Me.btnStart.TabIndex = 25
        Me.btnStart.Text = "Start"
        Me.btnStart.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(223, 663)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(26, 12)
        Me.Label5.TabIndex = 23
        Me.Label5.Text = "MM:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(142, 663)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(22, 12)
        Me.Label6.TabIndex = 22
        Me.Label6.Text = "HH:"
        '
        'drpMN
        '
        Me.drpMN.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.drpMN.FormattingEnabled = True
        Me.drpMN.Location = New System.Drawing.Point(249, 660)
        Me.drpMN.Name = "drpMN"
        Me.drpMN.Size = New System.Drawing.Size(46, 21)
        Me.drpMN.TabIndex = 21
        '
        'drpHR
        '
        Me.drpHR.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.drpHR.FormattingEnabled = True
        Me.drpHR.Location = New System.Drawing.Point(173, 660)
        Me.drpHR.Name = "drpHR"
        Me.drpHR.Size = New System.Drawing.Size(46, 21)
        Me.drpHR.TabIndex = 20
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(301, 661)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(38, 17)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "time."
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(19, 660)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(118, 17)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Run At Everyday "
        '
        'tmrMain
        '
        Me.tmrMain.Interval = 10000
        '
        'NotfyIcon
        '
        Me.NotfyIcon.BalloonTipIcon = System.Windows.Forms.ToolTipIcon.Info
        Me.NotfyIcon.BalloonTipText = "torraNia Scheduler"
        Me.NotfyIcon.Icon = CType(resources.GetObject("NotfyIcon.Icon"), System.Drawing.Icon)
        Me.NotfyIcon.Text = "torraNia Web Scheduler"
        Me.NotfyIcon.Visible = True
        '
        'DeviceActivationCodeWebService1
        '
        Me.DeviceActivationCodeWebService1.Credentials = Nothing
        Me.DeviceActivationCodeWebService1.Url = "http://activation.example/DeviceActivationCodeWebService.asmx"
        Me.DeviceActivationCodeWebService1.UseDefaultCredentials = False
        '
        'chkSFTP
        '
        Me.chkSFTP.AutoSize = True
        Me.chkSFTP.Location = New System.Drawing.Point(72, 146)
        Me.chkSFTP.Name = "chkSFTP"
        Me.chkSFTP.Size = New System.Drawing.Size(53, 17)
        Me.chkSFTP.TabIndex = 22
        Me.chkSFTP.Text = "SFTP"
        Me.chkSFTP.UseVisualStyleBackColor = True
        '
        'frmWebScheduler
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.AliceBlue
        Me.ClientSize = New System.Drawing.Size(796, 733)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmWebScheduler"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "torraNia Web Scheduler"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.grpFileUploadOptions.ResumeLayout(False)
        Me.grpFileUploadOptions.PerformLayout()
        Me.grpFTP.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.grpFOLDER.ResumeLayout(False)
        Me.grpFOLDER.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents chkRecalculate As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents drpMN As System.Windows.Forms.ComboBox
    Friend WithEvents drpHR As System.Windows.Forms.ComboBox
    Friend WithEvents btnStart As System.Windows.Forms.Button
    Friend WithEvents grpFOLDER As System.Windows.Forms.GroupBox
    Friend WithEvents btn_BrowseAttlogs As System.Windows.Forms.Button
    Friend WithEvents txt_AttLogPath As System.Windows.Forms.TextBox
    Friend WithEvents btnResetDateTime As System.Windows.Forms.Button
    Friend WithEvents dtpRecalculateDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents btnStop As System.Windows.Forms.Button
    Friend WithEvents btn_Minimise As System.Windows.Forms.Button
    Friend WithEvents tmrMain As System.Windows.Forms.Timer
    Friend WithEvents FBD As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents NotfyIcon As System.Windows.Forms.NotifyIcon
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents drp_FieldSeperartor As System.Windows.Forms.ComboBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents drp_FileExtension As System.Windows.Forms.ComboBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents drp_DateFormat As System.Windows.Forms.ComboBox
    Friend WithEvents txt_FilePrefix As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents btnCustomFormat As System.Windows.Forms.Button
    Friend WithEvents chk_IncludeHeader As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_SendAbsentNotification As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_SendLateEarlyNotification As System.Windows.Forms.CheckBox
    Friend WithEvents grpFileUploadOptions As System.Windows.Forms.GroupBox
    Friend WithEvents grpFTP As System.Windows.Forms.GroupBox
    Friend WithEvents btn_TestFTP As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents txt_FTPAttLogsDirectory As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txt_UserName As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txt_Password As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txt_HostName As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents chk_IsProxyEnable As System.Windows.Forms.CheckBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txt_ProxyUserName As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txt_ProxyPassword As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txt_ProxyAddress As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents rdoFTP As System.Windows.Forms.RadioButton
    Friend WithEvents lblError As System.Windows.Forms.Label
    Friend WithEvents rdoFolder As System.Windows.Forms.RadioButton
    Friend WithEvents chk_FileUpload As System.Windows.Forms.CheckBox
    Friend WithEvents chk_AbsenteeMailForEmployee As System.Windows.Forms.CheckBox
    Friend WithEvents chk_LateEarlyMailEmployee As System.Windows.Forms.CheckBox

    Friend WithEvents DeviceActivationCodeWebService1 As Global.WebScheduler.DeviceActivationCodeWebService1.DeviceActivationCodeWebService
    Friend WithEvents chkSFTP As System.Windows.Forms.CheckBox

End Class
