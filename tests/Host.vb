' Outlook's part in the tests: the saved settings, the host with the add-in loaded, and mail.
Friend Module Host
    Public Const SettingsKey As String = "HKEY_CURRENT_USER\Software\AutoBCC"

    ' Replaces the saved settings with these name and value pairs.
    Public Sub SaveSettings(ByVal ParamArray pairs() As String)
        Registry.CurrentUser.DeleteSubKeyTree("Software\AutoBCC", False)
        For i = 0 To pairs.Length - 1 Step 2
            Registry.SetValue(SettingsKey, pairs(i), pairs(i + 1))
        Next
    End Sub

    ' Outlook's start: a new host with the add-in connected and its start-up complete.
    Public Function StartOutlook(Optional ByRef addin As AddinModule = Nothing) As Outlook.Application
        Dim app As New Outlook.Application
        addin = New AddinModule
        addin.OnConnection(app)
        addin.OnStartupComplete()
        Return app
    End Function

    Public Function NewMail(ByVal recipientTo As String, ByVal cc As String, ByVal bcc As String, ByVal subject As String) As Outlook.MailItem
        Return New Outlook.MailItem With {.To = recipientTo, .CC = cc, .BCC = bcc, .Subject = subject}
    End Function

    ' Sends a new mail with copying on to copy@example.com, the settings given added; returns it as sent.
    Public Function SendWith(ByVal mail As Outlook.MailItem, ByVal ParamArray settings() As String) As Outlook.MailItem
        SaveSettings({"Enabled", "True", "DestinationAddress", "copy@example.com"}.Concat(settings).ToArray())
        StartOutlook().Send(mail)
        Return mail
    End Function

    ' The options page with the saved settings loaded, on a form as the host's dialog holds it.
    Public Function ShowPage() As PropertyPage1
        Dim page As New PropertyPage1
        Dim dialog As New Form
        dialog.Controls.Add(page)
        dialog.Show()
        Return page
    End Function
End Module
