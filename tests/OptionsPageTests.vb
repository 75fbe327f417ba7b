''' <summary>
''' Tests place PropertyPage1 on a plain form through ShowPage, which loads the saved settings into
''' its controls. They then check the controls, the page's Dirty flag as seen through
''' Outlook.PropertyPage, and what Apply saves. To check what was saved, they send a mail through a
''' freshly started host that reads the settings at start-up. Each test closes the page's form at
''' the end.
''' </summary>
Public Class OptionsPageTests
    <Fact>
    Public Sub LoadShowsTheSettingsAndApplySavesThemForSending()
        ' CC True with BCC False should load as the CC radio button.
        SaveSettings("Enabled", "True", "DestinationAddress", "copy@example.com", "CC", "True", "BCC", "False",
                     "KeywordIncludes", "True", "SubjectInclusions", "report")
        Dim page = ShowPage()
        Assert.True(page.chkActivate.Checked)
        Assert.Equal("copy@example.com", page.txtDestinationAddress.Text)
        Assert.True(page.roCC.Checked)
        Assert.True(page.roInclude.Checked)
        Assert.Equal("report", page.txtSubjectInclusions.Text)

        page.txtDestinationAddress.Text = "new@example.com"
        page.roBCC.Checked = True
        page.roExclude.Checked = True
        page.txtSubjectExclusions.Text = "invoice"
        ' Apply is called through the interface, as the host's Options dialog would call it. The
        ' host started afterwards reads the saved values. The subject "Re: invoice" hits the new
        ' exclusion, so no copy is added.
        DirectCast(page, Outlook.PropertyPage).Apply()
        page.FindForm().Close()

        Dim mail = NewMail("a@example.com", "", "", "Re: invoice")
        StartOutlook().Send(mail)
        Assert.Equal("", mail.BCC)
        Assert.Equal("new@example.com", AddinModule.AutoBccAddress)
        Assert.True(AddinModule.BccCopy)
        Assert.False(AddinModule.CcCopy)
    End Sub

    <Fact>
    Public Sub LoadingIsNoChangeAndDefaultsToExclude()
        SaveSettings("Enabled", "True")
        Dim page = ShowPage()
        ' Filling the controls while loading does not mark the page dirty, but editing a text box
        ' does. With only Enabled saved, the radio buttons default to Exclude and BCC.
        Assert.False(DirectCast(page, Outlook.PropertyPage).Dirty)
        Assert.True(page.roExclude.Checked)
        Assert.True(page.roBCC.Checked)
        page.txtSubjectInclusions.Text = "report"
        Assert.True(DirectCast(page, Outlook.PropertyPage).Dirty)
        page.FindForm().Close()
    End Sub

    <Fact>
    Public Sub SetAutoBccOnEnablesTheOtherSettings()
        SaveSettings("Enabled", "True")
        Dim page = ShowPage()
        Dim others As Control() = {page.txtDestinationAddress, page.roCC, page.roBCC, page.roInclude, page.roExclude,
                                   page.txtSubjectInclusions, page.txtSubjectExclusions}
        Assert.All(others, Sub(c) Assert.True(c.Enabled))
        ' Unchecking chkActivate disables every other setting control.
        page.chkActivate.Checked = False
        Assert.All(others, Sub(c) Assert.False(c.Enabled))
        page.FindForm().Close()
    End Sub

    <Fact>
    Public Sub AboutOpensTheDialogWithTheVersion()
        Dim page = ShowPage()
        Dim shown As String = Nothing
        ' The assertion right after PerformClick expects shown to be set already, which assumes
        ' the About dialog is modal. A Windows Forms timer ticks inside that dialog's message
        ' loop, finds the form, copies its label, and clicks OK to close it.
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                Dim about = System.Windows.Forms.Application.OpenForms.OfType(Of AboutForm1)().FirstOrDefault()
                If about Is Nothing Then Return
                timer.Stop()
                shown = about.lblVersion.Text
                about.btnOK.PerformClick()
            End Sub
        timer.Start()
        page.btnAbout.PerformClick()
        ' The expected text is built from the assembly's FileVersion, the same value start-up
        ' saves as VersionInfo.
        Assert.Equal("Version " & FileVersionInfo.GetVersionInfo(GetType(AboutForm1).Assembly.Location).FileVersion, shown)
        page.FindForm().Close()
    End Sub
End Class
