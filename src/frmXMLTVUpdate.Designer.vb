Partial Class frmXMLTVUpdate
    Inherits System.Windows.Forms.Form

    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnSetFilename As System.Windows.Forms.Button
    Friend WithEvents numDaysofData As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmbCountryListings As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents dtpDownloadTime As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents numDataFrequency As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents tabUtilities As System.Windows.Forms.TabPage
    Friend WithEvents lblXMLTVDestination As System.Windows.Forms.Label
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents tabMainPage As System.Windows.Forms.TabPage
    Friend WithEvents btnUpdateData As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblTaskStatus As System.Windows.Forms.Label
    Friend WithEvents txtUserName As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents chkFixChannelIDs As System.Windows.Forms.CheckBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents txtTimeZone As System.Windows.Forms.TextBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents lvChannelIDs As System.Windows.Forms.ListView
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents chkChannelNames As System.Windows.Forms.CheckBox
    Friend WithEvents btnClearChannels As System.Windows.Forms.Button

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.numDaysofData = New System.Windows.Forms.NumericUpDown
        Me.Label2 = New System.Windows.Forms.Label
        Me.cmbCountryListings = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.dtpDownloadTime = New System.Windows.Forms.DateTimePicker
        Me.Label4 = New System.Windows.Forms.Label
        Me.numDataFrequency = New System.Windows.Forms.NumericUpDown
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.lblXMLTVDestination = New System.Windows.Forms.Label
        Me.btnSetFilename = New System.Windows.Forms.Button
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnUpdateData = New System.Windows.Forms.Button
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtPassword = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.txtUserName = New System.Windows.Forms.TextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.lblTaskStatus = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Label10 = New System.Windows.Forms.Label
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.tabMainPage = New System.Windows.Forms.TabPage
        Me.tabUtilities = New System.Windows.Forms.TabPage
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.chkChannelNames = New System.Windows.Forms.CheckBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.btnClearChannels = New System.Windows.Forms.Button
        Me.lvChannelIDs = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.chkFixChannelIDs = New System.Windows.Forms.CheckBox
        Me.txtTimeZone = New System.Windows.Forms.TextBox
        Me.Label13 = New System.Windows.Forms.Label
        CType(Me.numDaysofData, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numDataFrequency, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tabMainPage.SuspendLayout()
        Me.tabUtilities.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(112, 32)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "# of days of data to get"
        '
        'numDaysofData
        '
        Me.numDaysofData.Location = New System.Drawing.Point(120, 8)
        Me.numDaysofData.Name = "numDaysofData"
        Me.numDaysofData.Size = New System.Drawing.Size(64, 20)
        Me.numDaysofData.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(336, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(104, 32)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Country for XMLTV listings"
        '
        'cmbCountryListings
        '
        Me.cmbCountryListings.Items.AddRange(New Object() {"U.S. & Canada", "United Kingdom", "Germany & Austria", "Sweden & Norway", "Denmark"})
        Me.cmbCountryListings.Location = New System.Drawing.Point(448, 8)
        Me.cmbCountryListings.Name = "cmbCountryListings"
        Me.cmbCountryListings.Size = New System.Drawing.Size(152, 21)
        Me.cmbCountryListings.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 104)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(96, 32)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Time during day to download data"
        '
        'dtpDownloadTime
        '
        Me.dtpDownloadTime.CustomFormat = "hh:mm"
        Me.dtpDownloadTime.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.dtpDownloadTime.Location = New System.Drawing.Point(104, 112)
        Me.dtpDownloadTime.Name = "dtpDownloadTime"
        Me.dtpDownloadTime.ShowUpDown = True
        Me.dtpDownloadTime.Size = New System.Drawing.Size(96, 20)
        Me.dtpDownloadTime.TabIndex = 5
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(280, 112)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(136, 16)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Download new data every"
        '
        'numDataFrequency
        '
        Me.numDataFrequency.Location = New System.Drawing.Point(416, 112)
        Me.numDataFrequency.Name = "numDataFrequency"
        Me.numDataFrequency.Size = New System.Drawing.Size(56, 20)
        Me.numDataFrequency.TabIndex = 7
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(472, 112)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(40, 16)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "days"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(56, 52)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(104, 24)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "Filename of XMLTV data file"
        '
        'lblXMLTVDestination
        '
        Me.lblXMLTVDestination.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblXMLTVDestination.Enabled = False
        Me.lblXMLTVDestination.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblXMLTVDestination.Location = New System.Drawing.Point(56, 80)
        Me.lblXMLTVDestination.Name = "lblXMLTVDestination"
        Me.lblXMLTVDestination.Size = New System.Drawing.Size(416, 24)
        Me.lblXMLTVDestination.TabIndex = 12
        '
        'btnSetFilename
        '
        Me.btnSetFilename.Location = New System.Drawing.Point(480, 72)
        Me.btnSetFilename.Name = "btnSetFilename"
        Me.btnSetFilename.Size = New System.Drawing.Size(56, 40)
        Me.btnSetFilename.TabIndex = 13
        Me.btnSetFilename.Text = "Set filename"
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.FileName = "doc1"
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(528, 424)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(80, 32)
        Me.btnOK.TabIndex = 14
        Me.btnOK.Text = "Save and Close"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(624, 424)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(72, 32)
        Me.btnCancel.TabIndex = 15
        Me.btnCancel.Text = "Cancel"
        '
        'btnUpdateData
        '
        Me.btnUpdateData.DialogResult = System.Windows.Forms.DialogResult.Retry
        Me.btnUpdateData.Location = New System.Drawing.Point(400, 424)
        Me.btnUpdateData.Name = "btnUpdateData"
        Me.btnUpdateData.Size = New System.Drawing.Size(72, 32)
        Me.btnUpdateData.TabIndex = 16
        Me.btnUpdateData.Text = "Run Update Now"
        '
        'Label7
        '
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(160, 88)
        Me.Label7.TabIndex = 17
        Me.Label7.Text = "Type in your user name and password for the user account to run under.  This is u" & _
            "sed for the Windows Task Scheduler to work correctly.  Must be an account with a" & _
            " password entered."
        '
        'txtPassword
        '
        Me.txtPassword.Location = New System.Drawing.Point(160, 56)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(144, 20)
        Me.txtPassword.TabIndex = 18
        Me.txtPassword.Text = ""
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(160, 40)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(64, 16)
        Me.Label8.TabIndex = 19
        Me.Label8.Text = "Password"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.PapayaWhip
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.AddRange(New System.Windows.Forms.Control() {Me.txtUserName, Me.Label12, Me.Label11, Me.lblTaskStatus, Me.txtPassword, Me.Label7, Me.Label8, Me.Label3, Me.Label4, Me.dtpDownloadTime, Me.Label5, Me.numDataFrequency})
        Me.Panel1.Location = New System.Drawing.Point(8, 216)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(624, 152)
        Me.Panel1.TabIndex = 20
        '
        'txtUserName
        '
        Me.txtUserName.Location = New System.Drawing.Point(160, 16)
        Me.txtUserName.Name = "txtUserName"
        Me.txtUserName.Size = New System.Drawing.Size(144, 20)
        Me.txtUserName.TabIndex = 23
        Me.txtUserName.Text = ""
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(160, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(64, 16)
        Me.Label12.TabIndex = 22
        Me.Label12.Text = "User Name"
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(376, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(80, 16)
        Me.Label11.TabIndex = 21
        Me.Label11.Text = "Task Status"
        '
        'lblTaskStatus
        '
        Me.lblTaskStatus.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTaskStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTaskStatus.Location = New System.Drawing.Point(376, 16)
        Me.lblTaskStatus.Name = "lblTaskStatus"
        Me.lblTaskStatus.Size = New System.Drawing.Size(232, 56)
        Me.lblTaskStatus.TabIndex = 20
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(8, 184)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(216, 24)
        Me.Label9.TabIndex = 21
        Me.Label9.Text = "Scheduled update settings"
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.PapayaWhip
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel2.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.cmbCountryListings, Me.numDaysofData, Me.Label2, Me.Label6, Me.lblXMLTVDestination, Me.btnSetFilename})
        Me.Panel2.Location = New System.Drawing.Point(8, 40)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(624, 120)
        Me.Panel2.TabIndex = 22
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(8, 8)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(128, 24)
        Me.Label10.TabIndex = 23
        Me.Label10.Text = "XMLTV settings"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.AddRange(New System.Windows.Forms.Control() {Me.tabMainPage, Me.tabUtilities})
        Me.TabControl1.Location = New System.Drawing.Point(8, 8)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(688, 408)
        Me.TabControl1.TabIndex = 24
        '
        'tabMainPage
        '
        Me.tabMainPage.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label10, Me.Panel1, Me.Panel2, Me.Label9})
        Me.tabMainPage.Location = New System.Drawing.Point(4, 22)
        Me.tabMainPage.Name = "tabMainPage"
        Me.tabMainPage.Size = New System.Drawing.Size(680, 382)
        Me.tabMainPage.TabIndex = 0
        Me.tabMainPage.Text = "Update Settings"
        '
        'tabUtilities
        '
        Me.tabUtilities.Controls.AddRange(New System.Windows.Forms.Control() {Me.Panel3, Me.chkFixChannelIDs, Me.txtTimeZone, Me.Label13})
        Me.tabUtilities.Location = New System.Drawing.Point(4, 22)
        Me.tabUtilities.Name = "tabUtilities"
        Me.tabUtilities.Size = New System.Drawing.Size(680, 382)
        Me.tabUtilities.TabIndex = 1
        Me.tabUtilities.Text = "Utilities"
        '
        'Panel3
        '
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel3.Controls.AddRange(New System.Windows.Forms.Control() {Me.chkChannelNames, Me.Label14, Me.btnClearChannels, Me.lvChannelIDs})
        Me.Panel3.Location = New System.Drawing.Point(288, 80)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(368, 296)
        Me.Panel3.TabIndex = 9
        '
        'chkChannelNames
        '
        Me.chkChannelNames.Location = New System.Drawing.Point(16, 64)
        Me.chkChannelNames.Name = "chkChannelNames"
        Me.chkChannelNames.Size = New System.Drawing.Size(120, 32)
        Me.chkChannelNames.TabIndex = 6
        Me.chkChannelNames.Text = "Use different channel names?"
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Arial Black", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(152, 16)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(184, 40)
        Me.Label14.TabIndex = 5
        Me.Label14.Text = "Click channel to change the display name"
        '
        'btnClearChannels
        '
        Me.btnClearChannels.Location = New System.Drawing.Point(16, 136)
        Me.btnClearChannels.Name = "btnClearChannels"
        Me.btnClearChannels.Size = New System.Drawing.Size(88, 32)
        Me.btnClearChannels.TabIndex = 7
        Me.btnClearChannels.Text = "Clear channel changes"
        '
        'lvChannelIDs
        '
        Me.lvChannelIDs.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.lvChannelIDs.FullRowSelect = True
        Me.lvChannelIDs.GridLines = True
        Me.lvChannelIDs.LabelEdit = True
        Me.lvChannelIDs.Location = New System.Drawing.Point(152, 64)
        Me.lvChannelIDs.Name = "lvChannelIDs"
        Me.lvChannelIDs.Size = New System.Drawing.Size(184, 224)
        Me.lvChannelIDs.TabIndex = 3
        Me.lvChannelIDs.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Channel display name"
        Me.ColumnHeader1.Width = 180
        '
        'chkFixChannelIDs
        '
        Me.chkFixChannelIDs.Location = New System.Drawing.Point(40, 72)
        Me.chkFixChannelIDs.Name = "chkFixChannelIDs"
        Me.chkFixChannelIDs.Size = New System.Drawing.Size(120, 40)
        Me.chkFixChannelIDs.TabIndex = 8
        Me.chkFixChannelIDs.Text = "Run the fix for U.S. channel ID's?"
        '
        'txtTimeZone
        '
        Me.txtTimeZone.Location = New System.Drawing.Point(232, 16)
        Me.txtTimeZone.Name = "txtTimeZone"
        Me.txtTimeZone.Size = New System.Drawing.Size(72, 20)
        Me.txtTimeZone.TabIndex = 2
        Me.txtTimeZone.Text = ""
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(16, 16)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(200, 16)
        Me.Label13.TabIndex = 1
        Me.Label13.Text = "TimeZone string to use: (Ex. -0100) "
        '
        'frmXMLTVUpdate
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(704, 461)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.TabControl1, Me.btnUpdateData, Me.btnOK, Me.btnCancel})
        Me.Name = "frmXMLTVUpdate"
        Me.Text = "XMLTV Automate"
        CType(Me.numDaysofData, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numDataFrequency, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.tabMainPage.ResumeLayout(False)
        Me.tabUtilities.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
