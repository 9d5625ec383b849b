'Reaches the program as it starts: its settings and data files, its window and its command line
Friend Module Program

    Friend ReadOnly BuildFolder As String = Path.GetDirectoryName(GetType(frmXMLTVUpdate).Assembly.Location)
    Friend ReadOnly SettingsFile As String = Path.Combine(BuildFolder, "XMLTVSettings.xml")
    Private ReadOnly Startup As Type = GetType(frmXMLTVUpdate).Assembly.GetType("UpdateZenneVo.Startup")

    Sub New()
        'The Task Scheduler stand-in keeps its tasks under the application-data folder: one of this run's own
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(Path.GetTempPath(), Path.GetRandomFileName()))
    End Sub

    Friend ReadOnly Property TaskFile() As String
        Get
            Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Tasks", "XMLTV-Auto-Update.job")
        End Get
    End Property

    Friend Function NewFolder() As String
        Return Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
    End Function

    Friend Sub WriteSettings(ByVal szDataFile As String, ByVal iGrabber As Integer, ByVal bChannelNames As Boolean, ByVal szTimeZone As String, ByVal ParamArray szChannels() As String)
        Dim szNames As String = ""
        For Each szName As String In szChannels
            szNames &= "<channel display-Name=""" & szName & """/>"
        Next
        File.WriteAllText(SettingsFile, "<XMLTVSettings><TVDataFile>" & szDataFile & "</TVDataFile><XMLTVDataGrabber>" & iGrabber &
            "</XMLTVDataGrabber><NumDaysOfData>2</NumDaysOfData><DownloadTime>0300</DownloadTime><DownloadFrequency>1</DownloadFrequency>" &
            "<AccountName></AccountName><AccountPswd></AccountPswd><TimeZoneString>" & szTimeZone & "</TimeZoneString>" &
            "<Channels UseChannelValues=""" & bChannelNames & """ FixChannelIDs=""True"">" & szNames & "</Channels></XMLTVSettings>")
    End Sub

    'A listing with these channels and one programme on each
    Friend Function WriteListing(ByVal ParamArray szChannels() As String) As String
        Dim szFile As String = Path.Combine(NewFolder(), "tv.xml")
        Dim szListing As String = "<tv>"
        For i As Integer = 0 To szChannels.Length - 1
            szListing &= "<channel id=""c" & i & """><display-name>" & szChannels(i) & "</display-name></channel>"
            szListing &= "<programme start=""20261215060000 +0000"" stop=""20261215070000 +0000"" channel=""c" & i & """><title>News</title></programme>"
        Next
        File.WriteAllText(szFile, szListing & "</tv>")
        Return szFile
    End Function

    Friend Function Setting(ByVal szPath As String) As String
        Dim oSettings As New XmlDocument
        oSettings.Load(SettingsFile)
        Return oSettings.SelectSingleNode("XMLTVSettings/" & szPath).InnerText
    End Function

    'Starts the program with no argument, as a user does, and works its window once it shows
    Friend Sub OpenWindow(ByVal oWork As Action(Of frmXMLTVUpdate))
        Dim oTimer As New Timer With {.Interval = 100}
        Dim oFailure As Exception = Nothing
        AddHandler oTimer.Tick,
            Sub()
                Dim oForm As frmXMLTVUpdate = CType(Startup.GetField("oInterface", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing), frmXMLTVUpdate)
                If oForm Is Nothing OrElse Not oForm.Visible Then Return
                oTimer.Stop()
                Try
                    oWork(oForm)
                Catch ex As Exception
                    oFailure = ex
                    oForm.btnCancel.PerformClick()
                End Try
            End Sub
        Start(oTimer)
        If oFailure IsNot Nothing Then Throw oFailure
    End Sub

    'Starts the program with no argument and gives the caption of the message it shows, closing it
    Friend Function ShownMessage() As String
        Dim oTimer As New Timer With {.Interval = 100}
        Dim szCaption As String = ""
        AddHandler oTimer.Tick,
            Sub()
                For Each oForm As Form In Application.OpenForms
                    If TypeOf oForm Is frmXMLTVUpdate OrElse Not oForm.Visible Then Continue For
                    oTimer.Stop()
                    szCaption = oForm.Text
                    oForm.Close()
                    Return
                Next
            End Sub
        Start(oTimer)
        Return szCaption
    End Function

    'Under the test host Main gets the host's arguments: it loads the settings and starts nothing
    Private Sub Start(ByVal oTimer As Timer)
        Startup.GetMethod("Main").Invoke(Nothing, Nothing)
        oTimer.Start()
        Startup.GetMethod("CallUserInterface", BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, Nothing)
        oTimer.Dispose()
    End Sub

    'Runs the built program as the scheduled task or the batch file does
    Friend Sub RunProgram(ByVal szArgument As String)
        Dim oStart As New ProcessStartInfo("mono", """" & Path.Combine(BuildFolder, "XMLTVAutomate.exe") & """ " & szArgument)
        oStart.UseShellExecute = False
        oStart.EnvironmentVariables("MONO_IOMAP") = "all"
        Using oProcess As Process = Process.Start(oStart)
            If Not oProcess.WaitForExit(60000) Then
                oProcess.Kill()
                Throw New TimeoutException("XMLTVAutomate.exe " & szArgument & " did not end")
            End If
        End Using
    End Sub

End Module
