' A settings dialog for downloading XMLTV listings, where each public property reads from or
' writes to a form control, so callers set values before showing the form and read them back after
' it closes. Channel data and two flags live in the XMLTVSettings/Channels element of the
' XmlDocument supplied through XMLData, which the load and check box handlers expect to be
' present. The check boxes and the clear button edit that document in place, so a caller holding
' the same document sees changes at once, whichever button closes the form.
Imports System.IO
Public Class frmXMLTVUpdate

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private m_szXMLTVPath As String
    Private m_iNumDaysOfData As Integer
    Private m_iDownloadFrequency As Integer
    Private m_iCountryGrabber As Integer
    Private m_oDownloadTime As DateTime
    Public m_oXML As New Xml.XmlDocument
    ''' <summary>
    ''' The getter reloads the field from the label on every read, so the label text, not the field,
    ''' holds the value.
    ''' </summary>
    Public Property XMLTVPath() As String
        Get
            m_szXMLTVPath = lblXMLTVDestination.Text
            Return m_szXMLTVPath
        End Get
        Set(ByVal Value As String)
            m_szXMLTVPath = Value
            lblXMLTVDestination.Text = m_szXMLTVPath
        End Set
    End Property

    Public Property DownloadTime() As Date
        Get
            m_oDownloadTime = dtpDownloadTime.Value
            Return m_oDownloadTime
        End Get
        Set(ByVal Value As Date)
            m_oDownloadTime = Value
            dtpDownloadTime.Value = m_oDownloadTime
        End Set
    End Property

    ''' <summary>
    ''' NumericUpDown.Value is a Decimal converted to Integer here, and a value set outside the
    ''' control's Minimum and Maximum throws.
    ''' </summary>
    Public Property DaysOfData() As Integer
        Get
            m_iNumDaysOfData = numDaysofData.Value
            Return m_iNumDaysOfData
        End Get
        Set(ByVal Value As Integer)
            m_iNumDaysOfData = Value
            numDaysofData.Value = m_iNumDaysOfData
        End Set
    End Property

    Public Property XMLData() As Xml.XmlDocument
        Get
            Return m_oXML
        End Get
        Set(ByVal Value As Xml.XmlDocument)
            m_oXML = Value
        End Set
    End Property

    Public Property DownloadFrequency() As Integer
        Get
            m_iDownloadFrequency = numDataFrequency.Value
            Return m_iDownloadFrequency
        End Get
        Set(ByVal Value As Integer)
            m_iDownloadFrequency = Value
            numDataFrequency.Value = m_iDownloadFrequency
        End Set
    End Property

    ''' <summary>
    ''' Returns -1 when nothing is selected, and setting an index beyond the combo's items throws.
    ''' </summary>
    Public Property CountryGrabber() As Integer
        Get
            m_iCountryGrabber = cmbCountryListings.SelectedIndex
            Return m_iCountryGrabber
        End Get
        Set(ByVal Value As Integer)
            m_iCountryGrabber = Value
            cmbCountryListings.SelectedIndex = m_iCountryGrabber
        End Set
    End Property

    Private Sub btnSetFilename_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSetFilename.Click
        Dim oResult As System.Windows.Forms.DialogResult

        SaveFileDialog1.CheckFileExists = False
        SaveFileDialog1.FileName = lblXMLTVDestination.Text
        SaveFileDialog1.Filter = "All files|*.*"
        ' The dialog opens in the folder that holds the running assembly.
        SaveFileDialog1.InitialDirectory = Directory.GetParent(System.Reflection.Assembly.GetExecutingAssembly.Location).FullName

        oResult = SaveFileDialog1.ShowDialog

        ' Only an OK result replaces the label, so cancelling keeps the previous path.
        If oResult = Windows.Forms.DialogResult.OK And Not IsNothing(SaveFileDialog1.FileName) Then
            lblXMLTVDestination.Text = SaveFileDialog1.FileName
        End If
    End Sub

    ''' <summary>
    ''' OK, Cancel and Update share this handler, which only closes the form.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click, btnCancel.Click, btnUpdateData.Click
        Me.Close()
    End Sub

    Private Sub frmXMLTVUpdate_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Needs XMLData to already hold XMLTVSettings/Channels; otherwise LoadChannels swallows
        ' the error and the list stays empty.
        If chkChannelNames.Checked Then LoadChannels()
    End Sub

    Private Sub chkChannelNames_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkChannelNames.CheckedChanged
        lvChannelIDs.Enabled = chkChannelNames.Checked
        If lvChannelIDs.Enabled = False Then
            lvChannelIDs.Items.Clear()
        Else
            LoadChannels()
        End If
        ' Stores "True" or "False"; the UseChannelValues attribute must already exist, since
        ' nothing here creates it.
        m_oXML.SelectSingleNode("XMLTVSettings").SelectSingleNode("Channels").Attributes("UseChannelValues").Value = CStr(chkChannelNames.Checked)
    End Sub

    Private Sub LoadChannels()
        Dim iIdx As Integer
        Dim oListItem As ListViewItem
        Me.Cursor = Cursors.WaitCursor

        Try

            lvChannelIDs.Items.Clear()

            ' The cursor is reset here because Return skips the reset after the Try block.
            If m_oXML.SelectSingleNode("XMLTVSettings").SelectSingleNode("Channels").ChildNodes.Count = 0 Then
                Me.Cursor = Cursors.Default
                Return
            End If

            For iIdx = 0 To m_oXML.SelectSingleNode("XMLTVSettings").SelectSingleNode("Channels").SelectNodes("channel").Count - 1
                oListItem = New ListViewItem
                ' Each channel needs a display-Name attribute; a missing one throws, the empty
                ' Catch stops the loop, and the items added so far stay listed.
                oListItem.Text = m_oXML.SelectSingleNode("XMLTVSettings").SelectSingleNode("Channels").SelectNodes("channel").Item(iIdx).Attributes("display-Name").Value
                lvChannelIDs.Items.Add(oListItem)
            Next iIdx
        Catch
            'do nothing

        End Try
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub btnClearChannels_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClearChannels.Click
        Dim iIdx As Integer

        ' The count is taken once and item 0 is removed each pass, so with 3 children the first
        ' child goes 3 times and none are skipped by shifting indexes.
        For iIdx = 0 To m_oXML.SelectSingleNode("XMLTVSettings").SelectSingleNode("Channels").ChildNodes.Count - 1
            m_oXML.SelectSingleNode("XMLTVSettings").SelectSingleNode("Channels").RemoveChild(m_oXML.SelectSingleNode("XMLTVSettings").SelectSingleNode("Channels").ChildNodes.Item(0))
        Next

        lvChannelIDs.Items.Clear()
    End Sub

    Private Sub lvChannelIDs_AfterLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.LabelEditEventArgs) Handles lvChannelIDs.AfterLabelEdit
        ' In Visual Basic, Nothing equals "", so this also cancels an edit that has no new label.
        If e.Label = "" Then
            e.CancelEdit = True
        End If
    End Sub

    Private Sub chkFixChannelIDs_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkFixChannelIDs.CheckedChanged
        ' Like UseChannelValues, the FixChannelIDs attribute must already exist on the Channels
        ' element.
        m_oXML.SelectSingleNode("XMLTVSettings").SelectSingleNode("Channels").Attributes("FixChannelIDs").Value = CStr(chkFixChannelIDs.Checked)
    End Sub

End Class
