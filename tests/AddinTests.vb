Public Class AddinTests
    <Fact>
    Public Sub RegistrationRecordsTheAddinForOutlookAndRemovesIt()
        ' The last part of the key is the ProgID for AutoBcc.AddinModule. The key is read under
        ' LocalMachine, so this passes only if the module registers for all users.
        Const key As String = "Software\Microsoft\Office\Outlook\Addins\AutoBcc.AddinModule"
        AddinModule.AddinRegister(GetType(AddinModule))
        Using added = Registry.LocalMachine.OpenSubKey(key)
            ' LoadBehavior 3 is the only value for which the example's LoadAddins creates and
            ' connects an add-in.
            Assert.Equal(3, added.GetValue("LoadBehavior"))
            Assert.Equal("AutoBcc", added.GetValue("FriendlyName"))
        End Using
        AddinModule.AddinUnregister(GetType(AddinModule))
        Assert.Null(Registry.LocalMachine.OpenSubKey(key))
    End Sub

    <Fact>
    Public Sub StartupWritesTheVersionAndExposesTheHost()
        ' Deleting the settings first shows that start-up writes VersionInfo itself and does not
        ' find it left over from another test.
        Registry.CurrentUser.DeleteSubKeyTree("Software\AutoBCC", False)
        Dim addin As AddinModule = Nothing
        Dim app = StartOutlook(addin)
        Dim version = FileVersionInfo.GetVersionInfo(GetType(AddinModule).Assembly.Location).FileVersion
        Assert.Equal(version, Registry.GetValue(SettingsKey, "VersionInfo", Nothing))
        Assert.Same(app, addin.OutlookApp)
        ' No DisplayBanner value is saved here, so True is its default.
        Assert.True(AddinModule.DisplayBanner)
    End Sub

    <Fact>
    Public Sub SendingAddsTheCopyAfterTheRecipientsThere()
        ' The copy goes after the existing BCC with a semicolon. With CC set to True it goes after
        ' the CC instead and BCC stays empty. When the field is empty, the copy stands alone with
        ' no leading separator.
        Assert.Equal("b@example.com;copy@example.com", SendWith(NewMail("a@example.com", "", "b@example.com", "Hi")).BCC)
        Dim mail = SendWith(NewMail("a@example.com", "c@example.com", "", "Hi"), "CC", "True")
        Assert.Equal("c@example.com;copy@example.com", mail.CC)
        Assert.Equal("", mail.BCC)
        Assert.Equal("copy@example.com", SendWith(NewMail("a@example.com", "", "", "Hi"), "CC", "True").CC)
    End Sub

    <Fact>
    Public Sub NoCopyWhenCopyingIsOffOrNoAddressIsSet()
        ' Copying is off, so no copy is made. The second SaveSettings replaces the whole key and
        ' leaves no DestinationAddress, so again no copy is made.
        SaveSettings("Enabled", "False", "DestinationAddress", "copy@example.com")
        Dim mail = NewMail("a@example.com", "", "", "Hi")
        StartOutlook().Send(mail)
        Assert.Equal("", mail.BCC)
        SaveSettings("Enabled", "True")
        StartOutlook().Send(mail)
        Assert.Equal("", mail.BCC)
    End Sub

    <Fact>
    Public Sub NoSecondCopyWhenTheAddressStandsThereInAnyCase()
        ' The address counts as already present when it matches in any case, including when it
        ' sits after "; " in a list. The field is then returned unchanged.
        Assert.Equal("COPY@Example.com", SendWith(NewMail("a@example.com", "", "COPY@Example.com", "Hi")).BCC)
        Assert.Equal("x@example.com; Copy@example.com", SendWith(NewMail("a@example.com", "x@example.com; Copy@example.com", "", "Hi"), "CC", "True").CC)
    End Sub

    <Fact>
    Public Sub ExclusionKeywordsStopTheCopyOnWholeWordsAndWinOverInclusion()
        ' The trailing comma leaves an empty keyword, and it must not match every subject.
        ' "INVOICE" in "Re: INVOICE 42" stops the copy, so matching ignores case. "Invoices" does
        ' not stop it, so only whole words match.
        Dim exclude = {"KeywordExcludes", "True", "SubjectExclusions", "receipt, invoice,"}
        Assert.Equal("", SendWith(NewMail("a@example.com", "", "", "Re: INVOICE 42"), exclude).BCC)
        Assert.Equal("copy@example.com", SendWith(NewMail("a@example.com", "", "", "Invoices"), exclude).BCC)
        ' "Lunch" holds no excluded word and is copied even though it lacks the inclusion
        ' "report", so inclusion is ignored while exclusion is on.
        Dim both = exclude.Concat({"KeywordIncludes", "True", "SubjectInclusions", "report"}).ToArray()
        Assert.Equal("copy@example.com", SendWith(NewMail("a@example.com", "", "", "Lunch"), both).BCC)
    End Sub

    <Fact>
    Public Sub InclusionKeywordsLimitTheCopyUnlessTheListIsEmpty()
        Dim include = {"KeywordIncludes", "True", "SubjectInclusions", "report, weekly,"}
        ' Both "The Weekly summary" and "Weekly summary" match "weekly", whether or not the word
        ' comes first.
        Assert.Equal("copy@example.com", SendWith(NewMail("a@example.com", "", "", "The Weekly summary"), include).BCC)
        Assert.Equal("", SendWith(NewMail("a@example.com", "", "", "Lunch"), include).BCC)
        Assert.Equal("copy@example.com", SendWith(NewMail("a@example.com", "", "", "Weekly summary"), include).BCC)
        ' With KeywordIncludes on but no SubjectInclusions saved, every subject is copied.
        Assert.Equal("copy@example.com", SendWith(NewMail("a@example.com", "", "", "Lunch"), "KeywordIncludes", "True").BCC)
    End Sub

    <Fact>
    Public Sub ANewMailWindowShowsTheNoteWhenTheBannerIsOn()
        SaveSettings("Enabled", "True", "DestinationAddress", "copy@example.com", "CC", "True")
        StartOutlook().Display(NewMail("", "", "", ""))
        ' The note says CC or BCC according to the CC setting. With DisplayBanner False the note
        ' text is still built, but MessageDetailsEnabled stays False.
        Assert.Equal("AutoBCC is configured to send a CC copy to copy@example.com", AddinModule.MessageDetails)
        Assert.True(AddinModule.MessageDetailsEnabled)
        SaveSettings("Enabled", "True", "DestinationAddress", "copy@example.com", "DisplayBanner", "False")
        StartOutlook().Display(NewMail("", "", "", ""))
        Assert.Equal("AutoBCC is configured to send a BCC copy to copy@example.com", AddinModule.MessageDetails)
        Assert.False(AddinModule.MessageDetailsEnabled)
    End Sub

    <Fact>
    Public Sub TheNoteShowsOnlyForAnUnsentMailWithAnEmptyTo()
        SaveSettings("Enabled", "True", "DestinationAddress", "copy@example.com")
        Dim app = StartOutlook()
        ' A filled To suppresses the note. Send sets Sent, so displaying the sent mail afterwards
        ' also gives no note, even with an empty To.
        app.Display(NewMail("a@example.com", "", "", ""))
        Assert.False(AddinModule.MessageDetailsEnabled)
        Dim sent = NewMail("", "", "", "")
        app.Send(sent)
        app.Display(sent)
        Assert.False(AddinModule.MessageDetailsEnabled)
    End Sub
End Class
