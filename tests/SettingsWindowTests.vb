''' <summary>
''' Each test writes a settings file and a listing, then starts the program. The first test checks
''' what the window shows, with an empty account giving the current user's name. It then changes
''' every field and expects OK to save them all, the time as 0705 and the password as empty. Cancel
''' must leave the file unchanged, and a file lacking its time-zone element brings up a message
''' captioned Problem with settings. The channel test raises the list view's after-edit event
''' directly and copies an accepted name onto the item itself: an empty name is refused, a new one
''' is saved, and Clear later empties the channels.
''' </summary>
Public Class SettingsWindowTests

    <Fact>
    Public Sub SaveAndCloseWritesEveryFieldBack()
        Dim szDataFile As String = WriteListing("Alpha")
        Dim szNewDataFile As String = Path.Combine(NewFolder(), "listings.xml")
        WriteSettings(szDataFile, 0, False, "+0100")
        Dim szShown As String = ""

        OpenWindow(Sub(oForm)
                       szShown = oForm.DaysOfData & "|" & oForm.cmbCountryListings.Text & "|" & oForm.lblXMLTVDestination.Text & "|" &
                           oForm.dtpDownloadTime.Value.ToString("HH:mm") & "|" & oForm.DownloadFrequency & "|" & oForm.txtUserName.Text & "|" & oForm.txtTimeZone.Text & "|" & oForm.chkFixChannelIDs.Checked
                       oForm.numDaysofData.Value = 5
                       oForm.cmbCountryListings.SelectedIndex = 1
                       oForm.lblXMLTVDestination.Text = szNewDataFile
                       oForm.dtpDownloadTime.Value = Today.AddHours(7).AddMinutes(5)
                       oForm.numDataFrequency.Value = 3
                       oForm.txtUserName.Text = "viewer"
                       oForm.txtPassword.Text = "secret"
                       oForm.txtTimeZone.Text = "-0500"
                       oForm.chkFixChannelIDs.Checked = False
                       oForm.btnOK.PerformClick()
                   End Sub)

        Assert.Equal("2|U.S. & Canada|" & szDataFile & "|03:00|1|" & Environment.UserName & "|+0100|True", szShown)
        Assert.Equal(szNewDataFile, Setting("TVDataFile"))
        Assert.Equal("1", Setting("XMLTVDataGrabber"))
        Assert.Equal("5", Setting("NumDaysOfData"))
        Assert.Equal("0705", Setting("DownloadTime"))
        Assert.Equal("3", Setting("DownloadFrequency"))
        Assert.Equal("viewer", Setting("AccountName"))
        Assert.Equal("", Setting("AccountPswd"))
        Assert.Equal("-0500", Setting("TimeZoneString"))
        Assert.Equal("False", Setting("Channels/@FixChannelIDs"))
    End Sub

    <Fact>
    Public Sub CancelWritesNothing()
        WriteSettings(WriteListing("Alpha"), 0, True, "")
        Dim szBefore As String = File.ReadAllText(SettingsFile)
        Dim bShown As Boolean

        OpenWindow(Sub(oForm)
                       bShown = True
                       oForm.numDaysofData.Value = 9
                       oForm.chkChannelNames.Checked = False
                       oForm.btnCancel.PerformClick()
                   End Sub)

        Assert.True(bShown)
        Assert.Equal(szBefore, File.ReadAllText(SettingsFile))
    End Sub

    <Fact>
    Public Sub AMissingSettingIsReported()
        WriteSettings(WriteListing("Alpha"), 0, False, "")
        File.WriteAllText(SettingsFile, File.ReadAllText(SettingsFile).Replace("<TimeZoneString></TimeZoneString>", ""))

        Assert.Equal("Problem with settings", ShownMessage())
    End Sub

    <Fact>
    Public Sub ChannelNamesAreFilledRenamedAndCleared()
        WriteSettings(WriteListing("Alpha", "Beta", "Gamma"), 0, True, "")
        Dim szListed As String = ""
        Dim oEmptied As New LabelEditEventArgs(0, "")
        Dim oRenamed As New LabelEditEventArgs(1, "BBC Two")

        OpenWindow(Sub(oForm)
                       For Each oItem As ListViewItem In oForm.lvChannelIDs.Items
                           szListed &= oItem.Text & "|"
                       Next
                       'What the list view does when the user ends an edit of a name
                       Dim oEndEdit As MethodInfo = GetType(ListView).GetMethod("OnAfterLabelEdit", BindingFlags.NonPublic Or BindingFlags.Instance)
                       oEndEdit.Invoke(oForm.lvChannelIDs, New Object() {oEmptied})
                       oEndEdit.Invoke(oForm.lvChannelIDs, New Object() {oRenamed})
                       If Not oRenamed.CancelEdit Then oForm.lvChannelIDs.Items(1).Text = oRenamed.Label
                       oForm.btnOK.PerformClick()
                   End Sub)

        Assert.Equal("Alpha|Beta|Gamma|", szListed)
        Assert.True(oEmptied.CancelEdit)
        Assert.Equal("BBC Two", Setting("Channels/channel[2]/@display-Name"))
        Assert.Equal("Gamma", Setting("Channels/channel[3]/@display-Name"))

        szListed = ""
        OpenWindow(Sub(oForm)
                       szListed = oForm.lvChannelIDs.Items(1).Text
                       oForm.btnClearChannels.PerformClick()
                       oForm.btnOK.PerformClick()
                   End Sub)

        Assert.Equal("BBC Two", szListed)
        Assert.Equal("", Setting("Channels"))
        Assert.Equal("True", Setting("Channels/@UseChannelValues"))
    End Sub

End Class
