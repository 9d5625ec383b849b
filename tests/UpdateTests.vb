''' <summary>
''' Runs the built program with a command-line switch and checks the listing file it leaves. With
''' /fix, every programme start and stop must end in the configured zone, and the first two channels
''' take the names from the settings, except under grabber 2, whose names stay. Each /update case
''' must keep the old listing as a .bak file and end with 24 programmes, the last starting tomorrow.
''' With channel names off, the first channel is Channel 1 rather than One. FixedListing retries
''' every half second, up to 120 tries, and treats a failed load or an unfixed zone as not ready.
''' </summary>
Public Class UpdateTests

    <Fact>
    Public Sub FixSetsTheTimeZoneAndTheChannelNames()
        Dim szDataFile As String = WriteListing("Alpha", "Beta", "Gamma")
        WriteSettings(szDataFile, 0, True, "-0500", "One", "Two")
        RunProgram("/fix")

        Dim oListing As New XmlDocument
        oListing.Load(szDataFile)
        For Each oTime As XmlNode In oListing.SelectNodes("tv/programme/@start | tv/programme/@stop")
            Assert.EndsWith(" -0500", oTime.Value)
        Next
        Assert.Equal("One|Two|Gamma", ChannelNames(szDataFile))

        'Germany's listings keep their own channel names
        szDataFile = WriteListing("Alpha", "Beta")
        WriteSettings(szDataFile, 2, True, "-0500", "One", "Two")
        RunProgram("/fix")
        Assert.Equal("Alpha|Beta", ChannelNames(szDataFile))
    End Sub

    <Fact>
    Public Sub UpdateKeepsABackupAndFetchesAFixedListing()
        'U.S. with channel names, then the UK, whose listings are always fixed
        For Each oCase As Object() In {New Object() {0, True, "One|Channel 2|Channel 3"}, New Object() {1, False, "Channel 1|Channel 2|Channel 3"}}
            Dim szDataFile As String = WriteListing("Alpha")
            WriteSettings(szDataFile, CInt(oCase(0)), CBool(oCase(1)), "+0100", "One")
            RunProgram("/update")

            Dim oListing As XmlDocument = FixedListing(szDataFile, " +0100")
            Assert.Contains("Alpha", File.ReadAllText(Path.ChangeExtension(szDataFile, ".bak")))
            Assert.Equal(2 * 4 * 3, oListing.SelectNodes("tv/programme").Count)
            Assert.StartsWith(Today.AddDays(1).ToString("yyyyMMdd"), oListing.SelectSingleNode("tv/programme[last()]/@start").Value)
            Assert.Equal(CStr(oCase(2)), ChannelNames(szDataFile))
        Next
    End Sub

    Private Function ChannelNames(ByVal szDataFile As String) As String
        Dim oListing As New XmlDocument
        oListing.Load(szDataFile)
        Dim szNames As New List(Of String)
        For Each oName As XmlNode In oListing.SelectNodes("tv/channel/display-name")
            szNames.Add(oName.InnerText)
        Next
        Return String.Join("|", szNames)
    End Function

    'The batch file runs on after the program ends: wait for its /fix call-back to have saved the listing
    Private Function FixedListing(ByVal szDataFile As String, ByVal szTimeZone As String) As XmlDocument
        Dim oListing As New XmlDocument
        For i As Integer = 1 To 120
            Try
                oListing.Load(szDataFile)
                If oListing.SelectSingleNode("tv/programme/@start").Value.EndsWith(szTimeZone) Then Return oListing
            Catch
            End Try
            Threading.Thread.Sleep(500)
        Next
        Throw New TimeoutException("No fixed listing in " & szDataFile)
    End Function

End Class
