Option Strict On
Option Explicit On 
Imports System.IO
Imports TaskScheduler
Imports System.Xml

''' <summary>
''' Module Startup has one entry point, Main. It loads the settings and the listings file once, then
''' picks a single mode from the first command-line argument. Every other routine reads and writes
''' the module fields that Main fills.
''' </summary>
Module Startup

    ''' <summary>
    ''' Holds the settings document loaded from XMLTVSettings.xml beside the executable. Every mode
    ''' reads it, and only the user-interface path writes it back to disk.
    ''' </summary>
    Private m_oSettings As XmlDocument
    ''' <summary>
    ''' Holds the downloaded listings document. It stays empty when the listings file is missing.
    ''' UpdateChannelSettings seeds the channel list from it, and FixXMLTVFile edits it and saves it
    ''' back in place.
    ''' </summary>
    Private m_oXML As XmlDocument

    ''' <summary>
    ''' Full path of the settings file, used both to load and to save the settings.
    ''' </summary>
    Private m_szSettings As String
    ''' <summary>
    ''' Folder of the running assembly. The batch files and xmltv.exe are resolved under its xmltv
    ''' subfolder.
    ''' </summary>
    Private m_szApplicationPath As String
    ''' <summary>
    ''' Listings path taken from TVDataFile. The backup name drops the last four characters and adds
    ''' .bak, so C:\tv\listings.xml becomes C:\tv\listings.bak.
    ''' </summary>
    Private m_szXMLTVCopyPath As String
    Private m_CountryListing As CountryListing
    Private oInterface As frmXMLTVUpdate

    ''' <summary>
    ''' Created or opened once by OpenTask and then reused by later calls in the same run.
    ''' </summary>
    Private m_oTask As Task
    ''' <summary>
    ''' Task Scheduler connection, created lazily by OpenTask and disposed at the end of
    ''' CallUserInterface.
    ''' </summary>
    Private m_oSchedule As ScheduledTasks

    ''' <summary>
    ''' The settings store these values as number text. For example, "1" converts through CType to
    ''' UnitedKingdom.
    ''' </summary>
    Private Enum CountryListing
        USCanada = 0
        UnitedKingdom = 1
        GermanyAustria = 2
        SwedenNorway = 3
        Denmark = 4
    End Enum

    ''' <summary>
    ''' The first element of GetCommandLineArgs is the program itself, so a length above 1 means at
    ''' least one argument was passed. An argument other than /update or /fix does nothing.
    ''' </summary>
    Public Sub Main()

        'Grab our current start-up information
        Try
            ' Paths are built from the assembly location rather than the current directory, so
            ' runs started by the scheduler find the same files.
            m_szApplicationPath = Directory.GetParent(System.Reflection.Assembly.GetExecutingAssembly.Location).FullName
            m_szSettings = m_szApplicationPath & "\XMLTVSettings.xml"
            m_oSettings = New XmlDocument
            m_oXML = New XmlDocument
            ' Without a settings file, the listings path stays Nothing. File.Exists then returns
            ' False, so no listings are loaded, and the country keeps its default of 0, USCanada.
            If File.Exists(m_szSettings) Then
                m_oSettings.Load(m_szSettings)

                ' A missing node throws here. The empty Catch swallows the error, leaving this and
                ' every later field unset.
                m_szXMLTVCopyPath = m_oSettings.SelectSingleNode("XMLTVSettings").SelectSingleNode("TVDataFile").InnerXml
                m_CountryListing = CType(m_oSettings.SelectSingleNode("XMLTVSettings").SelectSingleNode("XMLTVDataGrabber").InnerXml, CountryListing)
            End If

            ' Any load error is ignored. The chosen mode then works with whatever was loaded
            ' before the failure.
            If File.Exists(m_szXMLTVCopyPath) Then
                m_oXML.Load(m_szXMLTVCopyPath)
            End If
        Catch
        End Try

        'Check to see if we have any arguments in our path
        If Environment.GetCommandLineArgs.Length > 1 Then
            'See if we just need to (re)freshen the data
            If Environment.GetCommandLineArgs(1) = "/update" Then
                ' /update is the parameter OpenTask gives the scheduled task, so scheduled runs
                ' arrive here. /fix is appended to the batch arguments by UpdateXMLTVListings.
                Call UpdateXMLTVListings()
            ElseIf Environment.GetCommandLineArgs(1) = "/fix" Then
                'Called from .bat file.  need to fix the XMLTV data file by updating the channel names
                Call FixXMLTVFile()
            End If
        Else
            'No Arguments in our call.  Simply Call up the User Interface
            CallUserInterface()
        End If

    End Sub

    ''' <summary>
    ''' Chooses a batch file by country, renames the current listings to .bak, builds the argument
    ''' line and starts the batch. It returns as soon as the process starts and does not wait for
    ''' the download.
    ''' </summary>
    Private Sub UpdateXMLTVListings()
        Dim bStatus As Boolean = True

        'Let's start by running our batch file. . .
        Dim iNumDays As Integer
        Dim oStream As StreamWriter
        Dim oFile As FileStream

        Dim oProcess As New Process
        Dim oStart As New ProcessStartInfo

        ' OpenOrCreate creates an empty US batch file when none exists yet.
        oFile = New FileStream(m_szApplicationPath & "\xmltv\Run update TV listings - US.bat", FileMode.OpenOrCreate, FileAccess.ReadWrite, FileShare.ReadWrite)
        oStream = New StreamWriter(oFile)

        'We need to figure out which file to run
        Dim szTimeZone As String

        Try
            ' A value outside the enum sets no FileName. Start then throws in the second Try,
            ' which shows the error message.
            Select Case m_CountryListing
                Case CountryListing.USCanada
                    oStart.FileName = m_szApplicationPath & "\xmltv\Run update TV listings - US.bat"

                    'USCanada - need to get the time zone correct for direct TV.  Use our utc values to get the time offset for EST,EDT (-5), CST,CDT (-6), MST, MDT(-7), PST, PDT(-8)
                    Select Case System.TimeZone.CurrentTimeZone.GetUtcOffset(Now).Hours - System.TimeZone.CurrentTimeZone.GetDaylightChanges(Now.Year).Delta.Hours
                        ' Subtracting the daylight delta from the current UTC offset is meant to
                        ' give the standard offset. In Eastern summer the offset is -4 and the
                        ' delta is 1, giving -5, and IsDaylightSavingTime is true, so the result
                        ' is "edt". An offset outside -4 to -8 matches no case.
                        Case -5
                            If System.TimeZone.CurrentTimeZone.IsDaylightSavingTime(Now) Then
                                szTimeZone = "edt"
                            Else
                                szTimeZone = "est"
                            End If
                        Case -6
                            If System.TimeZone.CurrentTimeZone.IsDaylightSavingTime(Now) Then
                                szTimeZone = "cdt"
                            Else
                                szTimeZone = "cst"
                            End If
                        Case -7
                            If System.TimeZone.CurrentTimeZone.IsDaylightSavingTime(Now) Then
                                szTimeZone = "mdt"
                            Else
                                szTimeZone = "mst"
                            End If
                        Case -8
                            If System.TimeZone.CurrentTimeZone.IsDaylightSavingTime(Now) Then
                                szTimeZone = "pdt"
                            Else
                                szTimeZone = "pst"
                            End If
                        Case -4
                            If System.TimeZone.CurrentTimeZone.IsDaylightSavingTime(Now) Then
                                szTimeZone = "adt"
                            Else
                                szTimeZone = "ast"
                            End If
                    End Select
                    ' Releases the handles on the US batch file. Nothing is written through this
                    ' writer.
                    oStream.Close()
                    oFile.Close()

                ' The other countries each map to their own batch file and skip the time zone
                ' step.
                Case CountryListing.UnitedKingdom
                    oStart.FileName = m_szApplicationPath & "\xmltv\Run update TV listings-UK.bat"
                Case CountryListing.SwedenNorway
                    oStart.FileName = m_szApplicationPath & "\xmltv\Run update TV listings-Sweden-Norway.bat"
                Case CountryListing.GermanyAustria
                    oStart.FileName = m_szApplicationPath & "\xmltv\Run update TV listings-German.bat"
                Case CountryListing.Denmark
                    oStart.FileName = m_szApplicationPath & "\xmltv\Run update TV listings-Denmark.bat"
            End Select
        Catch
        End Try
        
        ' Any exception from here through Start ends in the message naming the batch file.
        Try
            'First off, let's backup our current XMLTV listings file by renaming it to something else
            If File.Exists(m_szXMLTVCopyPath) Then
                'Delete our current backup file if it already exists
                If File.Exists(m_szXMLTVCopyPath.Substring(0, m_szXMLTVCopyPath.Length - 4) & ".bak") Then File.Delete(m_szXMLTVCopyPath.Substring(0, m_szXMLTVCopyPath.Length - 4) & ".bak")
                ' File.Move throws when the destination exists, which is why any older .bak is
                ' deleted first.
                File.Move(m_szXMLTVCopyPath, m_szXMLTVCopyPath.Substring(0, m_szXMLTVCopyPath.Length - 4) & ".bak")
            End If

            ' Doubles every backslash, so C:\App becomes C:\\App.
            oStart.FileName = oStart.FileName.Replace("\", "\\")

            ' CInt throws on non-numeric text, which leads to the error message.
            iNumDays = CInt(m_oSettings.SelectSingleNode("XMLTVSettings").SelectSingleNode("NumDaysOfData").InnerXml)
            ' The first arguments are the quoted xmltv.exe path, the day count and the quoted
            ' listings path, for example "C:\App\xmltv\xmltv.exe" 7 "C:\tv\listings.xml". The
            ' backslashes are doubled again before the process starts.
            oStart.Arguments = Chr(34) & m_szApplicationPath & "\xmltv\xmltv.exe" & Chr(34) & " " & CStr(iNumDays) & " " & Chr(34) & m_szXMLTVCopyPath & Chr(34)

            ' bStatus is always True here. The /fix callback is added when UseChannelValues is
            ' true or the grabber is UnitedKingdom. Or evaluates both sides, so both nodes must
            ' exist.
            If CBool(m_oSettings.SelectSingleNode("XMLTVSettings").SelectSingleNode("Channels").Attributes("UseChannelValues").Value) = bStatus Or CDbl(m_oSettings.SelectSingleNode("XMLTVSettings").SelectSingleNode("XMLTVDataGrabber").InnerXml) = CountryListing.UnitedKingdom Then
                'We're going to replace our creation of the Xml document.  I'll return the channel names from my xml document instead of teh xmltv package
                oStart.Arguments &= " " & Chr(34) & System.Reflection.Assembly.GetExecutingAssembly.Location & Chr(34) & " /fix"
            Else
                ' "do nothing" is two tokens, like the executable path and /fix in the other
                ' branch. This keeps the arguments that follow in the same positions.
                oStart.Arguments &= " do nothing"
            End If

            'Now, let's fix what the users are complaining about.  Here, I'm going to correct the
            'values to grab for the xmltv program.
            'OK, now, need to check for bFixSpelling and if we need to fix it, then call the fix program
            If CDbl(m_oSettings.SelectSingleNode("XMLTVSettings").SelectSingleNode("XMLTVDataGrabber").InnerXml) = CountryListing.USCanada Then
                ' Only USCanada reaches this check. FixChannelIDs adds the quoted FixXMLTVListings
                ' path and the listings path, again two tokens.
                If CBool(m_oSettings.SelectSingleNode("XMLTVSettings").SelectSingleNode("Channels").Attributes("FixChannelIDs").Value) = bStatus Then
                    'Need to call this process
                    oStart.Arguments &= " " & Chr(34) & m_szApplicationPath & "\xmltv\FixXMLTVListings" & Chr(34) & " " & Chr(34) & m_szXMLTVCopyPath & Chr(34)
                Else
                    ' Uses the same two-token placeholder as above.
                    oStart.Arguments &= " do nothing"
                End If
            ElseIf CDbl(m_oSettings.SelectSingleNode("XMLTVSettings").SelectSingleNode("XMLTVDataGrabber").InnerXml) = CountryListing.UnitedKingdom Then
            End If

            'Run the process to re-download the XMLTV data
            oStart.Arguments = oStart.Arguments.Replace("\", "\\")
            ' A normal window leaves the batch console visible while it runs.
            oStart.WindowStyle = ProcessWindowStyle.Normal

            oProcess.StartInfo = oStart
            oProcess.EnableRaisingEvents = False
            ' Start does not wait. m_oXML is not reloaded here; a /fix run loads the new file
            ' itself in Main.
            oProcess.Start()
        Catch
            ' FileName is shown after its backslashes were doubled.
            MessageBox.Show("There was a problem running the .bat file: " & oStart.FileName & ".  Please make sure this file exists.", "Problem updating file", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
        End Try

    End Sub

    ''' <summary>
    ''' Fills the form from the settings and shows it modally. OK or Retry then writes the choices
    ''' back, saves the file and reschedules the task, and Retry also downloads at once. An
    ''' exception before Save leaves the file unchanged.
    ''' </summary>
    Private Sub CallUserInterface()
        Try
            'Call up the User Interface
            Dim szTemp As String = m_oSettings.SelectSingleNode("XMLTVSettings").SelectSingleNode("DownloadTime").InnerXml
            oInterface = New frmXMLTVUpdate
            ' DownloadTime is stored as four digits HHMM, so "0730" gives 7:30 today. A shorter
            ' string throws and leads to the message.
            oInterface.DownloadTime = New Date(Now.Year, Now.Month, Now.Day, CInt(szTemp.Substring(0, 2)), CInt(szTemp.Substring(2, 2)), 0)
            oInterface.XMLTVPath = m_szXMLTVCopyPath
            oInterface.CountryGrabber = m_CountryListing
            oInterface.DownloadFrequency = CInt(m_oSettings.SelectSingleNode("XMLTVSettings").SelectSingleNode("DownloadFrequency").InnerXml)
            oInterface.DaysOfData = CInt(m_oSettings.SelectSingleNode("XMLTVSettings").SelectSingleNode("NumDaysOfData").InnerXml)
            ' Saving always blanks AccountPswd, so this box is normally empty after the first
            ' save.
            oInterface.txtPassword.Text = m_oSettings.SelectSingleNode("XMLTVSettings").SelectSingleNode("AccountPswd").InnerXml
            'Get our automatic task
            Call OpenTask()
            ' OpenTask must run before this line because it sets m_oTask.
            oInterface.lblTaskStatus.Text = "Last run time: " & m_oTask.MostRecentRunTime.ToString & vbCrLf & "Last run status: " & m_oTask.Status.ToString & vbCrLf & "Next scheduled: " & m_oTask.NextRunTime.ToString

            ' An empty AccountName falls back to the current Windows user name.
            If m_oSettings.SelectSingleNode("XMLTVSettings").SelectSingleNode("AccountName").InnerXml = "" Then
                oInterface.txtUserName.Text = System.Environment.UserName
            Else
                oInterface.txtUserName.Text = m_oSettings.SelectSingleNode("XMLTVSettings").SelectSingleNode("AccountName").InnerXml
            End If

            'Now read in the list of channel names from our XmlDocument object
            Call UpdateChannelSettings(True)

            'Everything loaded, let's look for new data
            oInterface.m_oXML = m_oSettings
            'Set the checkbox according to our settings
            oInterface.chkFixChannelIDs.Checked = CBool(m_oSettings.SelectSingleNode("XMLTVSettings").SelectSingleNode("Channels").Attributes("FixChannelIDs").Value)
            ' This runs after UpdateChannelSettings, so its setting overrides the disabled state
            ' that UpdateChannelSettings applies when no listings file exists.
            oInterface.chkChannelNames.Checked = CBool(m_oSettings.SelectSingleNode("XMLTVSettings").SelectSingleNode("Channels").Attributes("UseChannelValues").Value)
            oInterface.lvChannelIDs.Enabled = oInterface.chkChannelNames.Checked
            oInterface.txtTimeZone.Text = m_oSettings.SelectSingleNode("XMLTVSettings").SelectSingleNode("TimeZoneString").InnerXml

            ' Blocks until the form closes and sets DialogResult.
            oInterface.ShowDialog()

            If oInterface.DialogResult = DialogResult.OK Or oInterface.DialogResult = DialogResult.Retry Then
                'Pressed OK to save these settings
                m_szXMLTVCopyPath = oInterface.XMLTVPath
                ' Before ShowDialog, the form received this same settings document, so any edits
                ' made by the form are kept.
                m_oSettings = oInterface.m_oXML
                m_oSettings.SelectSingleNode("XMLTVSettings").SelectSingleNode("TVDataFile").InnerXml = m_szXMLTVCopyPath
                m_CountryListing = CType(oInterface.CountryGrabber, CountryListing)
                ' The country is stored as number text, for example GermanyAustria becomes "2".
                m_oSettings.SelectSingleNode("XMLTVSettings").SelectSingleNode("XMLTVDataGrabber").InnerXml = CStr(m_CountryListing)

                m_oSettings.SelectSingleNode("XMLTVSettings").SelectSingleNode("TimeZoneString").InnerXml = oInterface.txtTimeZone.Text

                'Save our automatic update settings
                m_oSettings.SelectSingleNode("XMLTVSettings").SelectSingleNode("DownloadFrequency").InnerXml = CStr(oInterface.DownloadFrequency)
                m_oSettings.SelectSingleNode("XMLTVSettings").SelectSingleNode("NumDaysOfData").InnerXml = CStr(oInterface.DaysOfData)
                'The Task Scheduler keeps the password: the settings file holds none
                m_oSettings.SelectSingleNode("XMLTVSettings").SelectSingleNode("AccountPswd").InnerXml = ""
                m_oSettings.SelectSingleNode("XMLTVSettings").SelectSingleNode("AccountName").InnerXml = oInterface.txtUserName.Text

                'Save the download time with leading zeros so we aren't misinterpreting the hours/minutes
                m_oSettings.SelectSingleNode("XMLTVSettings").SelectSingleNode("DownloadTime").InnerXml = oInterface.DownloadTime.Hour.ToString.PadLeft(2, "0"c) & oInterface.DownloadTime.Minute.ToString.PadLeft(2, "0"c)
                ' Boolean.ToString gives "True" or "False". CBool reads these back, and
                ' FixXMLTVFile compares against the literal "True".
                m_oSettings.SelectSingleNode("XMLTVSettings").SelectSingleNode("Channels").Attributes("FixChannelIDs").Value = oInterface.chkFixChannelIDs.Checked.ToString

                'Then loan our changes
                Call UpdateChannelSettings(False)

                ' Saving before scheduling keeps the settings even if the task update then throws.
                m_oSettings.Save(m_szSettings)
                ' Passes the typed password. UpdateAutomaticDownload applies account details only
                ' when the password is not empty.
                Call UpdateAutomaticDownload(True, oInterface.DownloadFrequency, m_oSettings.SelectSingleNode("XMLTVSettings").SelectSingleNode("DownloadTime").InnerXml, oInterface.txtUserName.Text, oInterface.txtPassword.Text)
                ' Retry runs a download immediately with the settings just saved.
                If oInterface.DialogResult = DialogResult.Retry Then
                    Call UpdateXMLTVListings()
                End If
            End If
        Catch
            MessageBox.Show("There was a problem loading or saving the settings: " & Err.Description, "Problem with settings", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
        End Try

        oInterface = Nothing
        ' Releases the scheduler connection opened by OpenTask.
        If Not IsNothing(m_oSchedule) Then m_oSchedule.Dispose()

    End Sub

    ''' <summary>
    ''' Does nothing when bAutomaticDownload is False. Otherwise it replaces every trigger on the
    ''' task with a single daily trigger.
    ''' </summary>
    Private Sub UpdateAutomaticDownload(ByVal bAutomaticDownload As Boolean, ByVal iNumDaysBetween As Integer, ByVal szTimeOfDay As String, ByVal szUserName As String, ByVal szPassword As String)
        'Call our different functions to save/cancel our current tasks
        If bAutomaticDownload Then
            Call OpenTask()

            'Save our user name and password
            If szPassword <> "" Then m_oTask.SetAccountInformation(szUserName, szPassword)

            'Set up our automatic triggers
            m_oTask.Triggers.Clear()
            ' "0730" with iNumDaysBetween 2 gives a run at 7:30 every second day. CShort throws on
            ' non-numeric text.
            m_oTask.Triggers.Add(New TaskScheduler.DailyTrigger(CShort(szTimeOfDay.Substring(0, 2)), CShort(szTimeOfDay.Substring(2, 2)), CShort(iNumDaysBetween)))

            'Set our working directory to our path (so we can find the xmltv.exe file) and save our task
            m_oTask.WorkingDirectory = m_szApplicationPath
            ' The task is saved and then closed, but m_oTask still refers to it afterwards.
            m_oTask.Save()
            m_oTask.Close()
        End If
    End Sub

    ''' <summary>
    ''' If creating or configuring the task throws, the existing task with the same name is opened
    ''' instead, and its stored settings are kept.
    ''' </summary>
    Private Sub OpenTask()
        'First off, let's update our scheduled task and have it run once per day at the same time
        If IsNothing(m_oSchedule) Then m_oSchedule = New ScheduledTasks

        If IsNothing(m_oTask) Then
            Try
                m_oTask = m_oSchedule.CreateTask("XMLTV-Auto-Update")
                m_oTask.ApplicationName = Directory.GetParent(System.Reflection.Assembly.GetExecutingAssembly.Location).FullName & "\XMLTVAutomate.exe"
                ' /update makes Main run UpdateXMLTVListings on each scheduled run.
                m_oTask.Parameters = "/update"
                m_oTask.Comment = "Automatic refresh of XMLTV data"
                m_oTask.Priority = ProcessPriorityClass.Normal
                m_oTask.Hidden = False
            Catch
                m_oTask = m_oSchedule.OpenTask("XMLTV-Auto-Update")
            End Try
        End If
    End Sub

    ''' <summary>
    ''' With bLoad True, it seeds channel elements from the listings only when the settings hold
    ''' none. With False, it copies the list view texts back by position. All errors are swallowed.
    ''' </summary>
    Private Sub UpdateChannelSettings(ByVal bLoad As Boolean)
        Try
            If bLoad Then
                If m_oSettings.SelectSingleNode("XMLTVSettings").SelectSingleNode("Channels").SelectNodes("channel").Count = 0 Then
                    'No listings, create it from our XMLTV Data
                    If File.Exists(m_szXMLTVCopyPath) Then
                        Dim oElement As XmlElement
                        Dim oAttrib As XmlAttribute

                        ' Each listing channel adds a channel element with a display-Name
                        ' attribute taken from its display-name child. That attribute spelling
                        ' must match the readers in this sub and in FixXMLTVFile.
                        For i As Integer = 0 To m_oXML.SelectSingleNode("tv").SelectNodes("channel").Count - 1
                            oElement = m_oSettings.CreateElement("channel")
                            oAttrib = m_oSettings.CreateAttribute("display-Name")
                            oAttrib.Value = m_oXML.SelectSingleNode("tv").SelectNodes("channel").Item(i).SelectSingleNode("display-name").InnerXml
                            oElement.Attributes.Append(oAttrib)
                            m_oSettings.SelectSingleNode("XMLTVSettings").SelectSingleNode("Channels").AppendChild(oElement)
                        Next
                    Else
                        ' Without a listings file there are no channels to edit.
                        oInterface.lvChannelIDs.Enabled = False
                    End If
                End If
            Else
                ' List item i is written to the i-th channel element. If there are more items than
                ' elements, Item returns Nothing and the exception stops the loop.
                For i As Integer = 0 To oInterface.lvChannelIDs.Items.Count - 1
                    m_oSettings.SelectSingleNode("XMLTVSettings").SelectSingleNode("Channels").SelectNodes("channel").Item(i).Attributes("display-Name").Value = oInterface.lvChannelIDs.Items(i).Text
                Next
            End If
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Runs under /fix, called by the batch after a download. It rewrites the time zone suffix of
    ''' each programme, renames channels by position, and saves the listings back in place.
    ''' </summary>
    Private Sub FixXMLTVFile()
        'Our XMLTV file has been updated, but now we need to fix it
        Dim i As Integer
        Dim szTempstr As String
        Dim szTimeZone As String

        'Fix our time zone listings
        Try
            ' An empty TimeZoneString leaves every start and stop value unchanged.
            If m_oSettings.SelectSingleNode("XMLTVSettings").SelectSingleNode("TimeZoneString").InnerXml <> "" Then
                szTimeZone = m_oSettings.SelectSingleNode("XMLTVSettings").SelectSingleNode("TimeZoneString").InnerXml
                For i = 0 To m_oXML.SelectSingleNode("tv").SelectNodes("programme").Count - 1
                    szTempstr = m_oXML.SelectSingleNode("tv").SelectNodes("programme").Item(i).Attributes("start").Value
                    ' Keeps the first space-separated token and replaces the rest. With
                    ' TimeZoneString "+0100", the value "A -0500" becomes "A +0100", and a value
                    ' with no space simply gains the suffix.
                    szTempstr = szTempstr.Split(" "c)(0) & " " & szTimeZone
                    m_oXML.SelectSingleNode("tv").SelectNodes("programme").Item(i).Attributes("start").Value = szTempstr
                    ' Programmes may lack a stop attribute, so it is rewritten only when present.
                    If Not IsNothing(m_oXML.SelectSingleNode("tv").SelectNodes("programme").Item(i).Attributes("stop")) Then
                        szTempstr = m_oXML.SelectSingleNode("tv").SelectNodes("programme").Item(i).Attributes("stop").Value
                        szTempstr = szTempstr.Split(" "c)(0) & " " & szTimeZone
                        m_oXML.SelectSingleNode("tv").SelectNodes("programme").Item(i).Attributes("stop").Value = szTempstr
                    End If
                Next
            End If
        Catch
            ' i and szTempstr still hold their values at the point of failure, so the message
            ' identifies the failing programme. The branches below avoid touching parts of the
            ' document that do not exist.
            Debug.WriteLine("Error in changing timezone's")
            If Not IsNothing(m_oXML) Then
                If Not IsNothing(m_oXML.SelectSingleNode("tv")) Then
                    If Not IsNothing(m_oXML.SelectSingleNode("tv").SelectNodes("programme")) Then
                        MessageBox.Show("Timezone is: " & szTimeZone & " and index is " & CStr(i) & ". # nodes is " & CStr(m_oXML.SelectSingleNode("tv").SelectNodes("programme").Count) & ". TempStr is " & szTempstr & ". Error desc.: " & Err.Description, "Error converting timezone", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
                    Else
                        MessageBox.Show("Timezone is: " & szTimeZone & " and index is " & CStr(i) & ". Path is " & m_szXMLTVCopyPath & ". TempStr is " & szTempstr & ". Error desc.: " & Err.Description, "Error converting timezone", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
                    End If
                Else
                    MessageBox.Show("Timezone is: " & szTimeZone & " and index is " & CStr(i) & ". Path is " & m_szXMLTVCopyPath & ". TempStr is " & szTempstr & ". Error desc.: " & Err.Description, "Error converting timezone", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
                End If
            Else
                MessageBox.Show("Timezone is: " & szTimeZone & " and index is " & CStr(i) & ". Error desc.: " & Err.Description, "Error converting timezone", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
            End If
        End Try

        ' Channel renaming runs only when UseChannelValues is exactly "True" and the grabber is
        ' not GermanyAustria. And evaluates both sides.
        If m_oSettings.SelectSingleNode("XMLTVSettings").SelectSingleNode("Channels").Attributes("UseChannelValues").Value = "True" And CDbl(m_oSettings.SelectSingleNode("XMLTVSettings").SelectSingleNode("XMLTVDataGrabber").InnerXml) <> CountryListing.GermanyAustria Then
            Try
                For i = 0 To m_oXML.SelectSingleNode("tv").SelectNodes("channel").Count - 1
                    ' Stops once the settings hold fewer child nodes than there are listing
                    ' channels. ChildNodes counts every child node, not only channel elements.
                    If i > m_oSettings.SelectSingleNode("XMLTVSettings").SelectSingleNode("Channels").ChildNodes.Count - 1 Then Exit For

                    ' The i-th listing channel takes the display-Name of the i-th settings child,
                    ' so the pairing depends on both lists keeping the same order.
                    m_oXML.SelectSingleNode("tv").SelectNodes("channel").Item(i).SelectSingleNode("display-name").InnerXml = m_oSettings.SelectSingleNode("XMLTVSettings").SelectSingleNode("Channels").ChildNodes(i).Attributes("display-Name").Value
                Next
            Catch

                Debug.WriteLine("Error in changing channel name's")
            End Try
        End If

        'Save our changes
        Try
            ' Overwrites the listings file in place, and a failed save is silently ignored.
            m_oXML.Save(m_szXMLTVCopyPath)
        Catch

        End Try

    End Sub

End Module
