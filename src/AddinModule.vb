Imports System.Text.RegularExpressions
Imports System.Runtime.InteropServices
Imports System.Reflection
Imports System.Diagnostics
Imports System.Linq
Imports Redemption

<System.Runtime.InteropServices.ProgIdAttribute("AutoBcc.AddinModule")> _
<System.Runtime.InteropServices.Guid("8E487133-E79C-4797-AF31-E2B7AA2E0A26")> _
Public Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule

    Friend WithEvents AdxOutlookControlAdapter1 As AddinExpress.ToolbarControls.ADXOutlookControlAdapter
    Friend WithEvents adxOutlookEvents As AddinExpress.MSO.ADXOutlookAppEvents

    Public Shared MessageDetails As String
    Public Shared MessageDetailsEnabled As Boolean
    Public Shared DisplayBanner As Boolean
    Public Shared AutoBccEnabled As Boolean
    Public Shared CcCopy As Boolean
    Public Shared BccCopy As Boolean
    Public Shared AutoBccAddress As String
    Public Shared SubjectExclusions As String
    Public Shared SubjectInclusions As String
    Public Shared blnExcludeSubjects As Boolean
    Public Shared blnIncludeSubjects As Boolean
    Public Shared blnDebugOutput As Boolean

    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the component designer
    'It can be modified using the component designer.  Do not modify it
    'using the code editor.
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.AdxOutlookControlAdapter1 = New AddinExpress.ToolbarControls.ADXOutlookControlAdapter(Me.components)
        Me.adxOutlookEvents = New AddinExpress.MSO.ADXOutlookAppEvents(Me.components)
        '
        'AddinModule
        '
        Me.AddinName = "AutoBcc"
        Me.PageTitle = "AutoBCC"
        Me.PageType = "AutoBcc.PropertyPage1"
        Me.RegisterForAllUsers = True
        Me.SupportedApps = CType(AddinExpress.MSO.ADXOfficeHostApp.ohaOutlook, AddinExpress.MSO.ADXOfficeHostApp)

    End Sub

    'for control registration - Addin Express
    Public Overrides Function GetContainer() As System.ComponentModel.IContainer
        If (Me.components Is Nothing) Then
            Me.components = New System.ComponentModel.Container
        End If
        Return Me.components
    End Function
    ''' <summary>
    ''' Called during COM registration so Add-in Express can write the add-in's registry entries.
    ''' </summary>
    <System.Runtime.InteropServices.ComRegisterFunction()> _
    Public Shared Sub AddinRegister(ByVal t As Type)
        AddinExpress.MSO.ADXAddinModule.ADXRegister(t)
    End Sub
    <System.Runtime.InteropServices.ComUnregisterFunction()> _
    Public Shared Sub AddinUnregister(ByVal t As Type)
        AddinExpress.MSO.ADXAddinModule.ADXUnregister(t)
    End Sub

    'for uninstalling controls - Addin Express
    Public Overrides Sub UninstallControls()
        MyBase.UninstallControls()
    End Sub

    Public Sub New()
        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()

    End Sub

    'Exposing Outlook.Application
    Public ReadOnly Property OutlookApp() As Outlook._Application
        Get
            ' DirectCast throws if the host is not Outlook. SupportedApps limits loading to
            ' Outlook.
            OutlookApp = DirectCast(HostApplication, Outlook._Application)
        End Get
    End Property

    Public Sub SetDefaults()
        My.Computer.Registry.CurrentUser.CreateSubKey("Software\AutoBCC").Close()
        My.Computer.Registry.CurrentUser.Close()
        ' Rewritten on every startup, so it always holds the running build's version.
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\AutoBCC", "VersionInfo", GetVersion)
    End Sub

    Public Sub GetDefaults()
        ' A missing value under an existing key returns the default given here.
        AutoBccEnabled = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\AutoBCC", "Enabled", False)
        AutoBccAddress = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\AutoBCC", "DestinationAddress", "")
        CcCopy = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\AutoBCC", "CC", False)
        BccCopy = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\AutoBCC", "BCC", False)
        DisplayBanner = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\AutoBCC", "DisplayBanner", True)
        SubjectExclusions = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\AutoBCC", "SubjectExclusions", "")
        SubjectInclusions = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\AutoBCC", "SubjectInclusions", "")
        blnExcludeSubjects = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\AutoBCC", "KeywordExcludes", False)
        blnIncludeSubjects = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\AutoBCC", "KeywordIncludes", False)
        blnDebugOutput = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\AutoBCC", "DebugOutput", False)
    End Sub

    Public Shared Function GetVersion() As String
        Dim fvi As FileVersionInfo = FileVersionInfo.GetVersionInfo(Assembly.GetExecutingAssembly.Location)
        Return fvi.FileMajorPart & "." & fvi.FileMinorPart & "." & fvi.FileBuildPart & "." & fvi.FilePrivatePart
    End Function

    Private Sub adxOutlookEvents_ItemSend(ByVal sender As Object, ByVal e As AddinExpress.MSO.ADXOlItemSendEventArgs) Handles adxOutlookEvents.ItemSend
        Dim strCCRecipient As String = Nothing
        Dim strBCCRecipient As String = Nothing
        Dim Outmsg As Redemption.SafeMailItem = Nothing
        Dim blnSent As Boolean = False
        Dim blnContinue As Boolean = True
        Dim blnMatchesSubject As Boolean = False
        Dim strInSubject As String
        Dim strExSubject As String
        Dim strExpression As String
        Try
            ' Settings are reread on every send, so registry changes take effect without
            ' restarting Outlook.
            GetDefaults()
            Outmsg = DirectCast(CreateObject("Redemption.SafeMailItem"), Redemption.SafeMailItem)
            Outmsg.Item = e.Item
            ' An Exit Sub inside the Try still runs the Finally block, so the wrapper is released
            ' on this early exit too.
            If AutoBccEnabled = False Or AutoBccAddress = "" Then Exit Sub 'no point running code if we aren't enabled or have no destination address chosen
            If Outmsg.Class = Outlook.OlObjectClass.olMail Then 'make sure we only add the CC/BCC to the proper mail object class
                ' Because of the ElseIf, the inclusion list is ignored whenever exclusions are
                ' enabled.
                If blnExcludeSubjects Then 'if the user wants to exclude a message based on the subject
                    If Not SubjectExclusions = "" Then 'if they actually put something in the subject exclusions textbox
                        Dim arrExclusions As String() = Split(SubjectExclusions, ",")
                        For Each strExSubject In arrExclusions
                            ' Regex.Escape makes the keyword match literally, and \b limits it to
                            ' whole words. For example, "invoice" matches "Re: Invoice 42" but not
                            ' "Invoices". Spaces around a keyword are trimmed, and an empty entry
                            ' matches nothing.
                            strExpression = "\b" + Regex.Escape(Trim(strExSubject)) + "\b"
                            If Trim(strExSubject) <> "" AndAlso Regex.IsMatch(Outmsg.Subject, strExpression, RegexOptions.IgnoreCase) Then
                                blnMatchesSubject = True
                            End If
                            If blnMatchesSubject Then Exit For ' no point running the function if we already found a match
                        Next
                    End If
                ElseIf blnIncludeSubjects Then 'if the user wants to include only specific subjects
                    If Not SubjectInclusions = "" Then 'if the subject inclusions textbox isnt empty
                        ' In inclusion mode the flag means "skip the copy": it starts True and is
                        ' cleared only when a keyword is found, so a subject with no keyword gets
                        ' no copy. An empty inclusion list leaves it False, and every message is
                        ' copied.
                        blnMatchesSubject = True 'we want to consider everything from here on in as the default, and then if it matches a keyword take it out of exclusion
                        Dim arrInclusions As String() = Split(SubjectInclusions, ",")
                        For Each strInSubject In arrInclusions
                            strExpression = "\b" + Regex.Escape(Trim(strInSubject)) + "\b"
                            If Trim(strInSubject) <> "" AndAlso Regex.IsMatch(Outmsg.Subject, strExpression, RegexOptions.IgnoreCase) Then
                                blnMatchesSubject = False
                            End If
                            If Not blnMatchesSubject Then Exit For ' no point running the function if we already found a match
                        Next
                    End If
                End If

                If blnMatchesSubject Then 'if a subject matches a word contained in our keyword inclusion/exclusion lists, process according to the setting
                    ' Cleared once released, so the Finally block does not release it a second time.
                    If Not Outmsg Is Nothing Then System.Runtime.InteropServices.Marshal.ReleaseComObject(Outmsg) : Outmsg = Nothing
                    Exit Sub
                Else 'do our thing, we aren't excluded
                    ' Saving first means the CC and BCC values read back include the recipients
                    ' entered in the compose window.
                    Outmsg.Save()
                    strCCRecipient = Outmsg.CC
                    strBCCRecipient = Outmsg.BCC
                    ' When CcCopy is False, the copy goes to BCC.
                    If CcCopy Then
                        If Not strCCRecipient = "" Then
                            If strCCRecipient.IndexOf(AutoBccAddress, StringComparison.CurrentCultureIgnoreCase) = -1 Then
                                e.Item.CC = strCCRecipient + ";" + AutoBccAddress
                            End If
                        Else
                            e.Item.CC = AutoBccAddress
                        End If
                    Else
                        If Not strBCCRecipient = "" Then
                            If strBCCRecipient.IndexOf(AutoBccAddress, StringComparison.CurrentCultureIgnoreCase) = -1 Then
                                e.Item.BCC = strBCCRecipient + ";" + AutoBccAddress
                            End If
                        Else
                            e.Item.BCC = AutoBccAddress
                        End If
                    End If
                    ' The wrapper is reassigned so Redemption sees the CC or BCC changed on e.Item
                    ' before it saves and resolves.
                    Outmsg.Item = e.Item
                    Outmsg.Save()
                    ' Resolves the appended address into a real recipient before the message goes
                    ' out.
                    Outmsg.Recipients.ResolveAll()
                End If
            End If
        Catch ex As Exception
            'Do Nothing
        Finally
            ' Releases the COM wrapper on every path so the mail item is not kept alive after the
            ' handler returns.
            If Not Outmsg Is Nothing Then System.Runtime.InteropServices.Marshal.ReleaseComObject(Outmsg)
        End Try
    End Sub

    Private Sub adxOutlookEvents_NewInspector(ByVal sender As Object, ByVal inspector As Object, ByVal folderName As String) Handles adxOutlookEvents.NewInspector
        Dim Outmsg As Redemption.SafeMailItem = Nothing
        Try
            Outmsg = DirectCast(CreateObject("Redemption.SafeMailItem"), Redemption.SafeMailItem)
            Outmsg.Item = inspector.currentitem
            ' Reset for every window so a note from an earlier window does not carry over to one
            ' that should show none.
            MessageDetailsEnabled = False
            If Outmsg.Class = Outlook.OlObjectClass.olMail Then
                GetDefaults()
                ' Only unsent items with an empty To line get the note, so replies and forwards
                ' with addresses already filled in show nothing.
                If AutoBccEnabled And Outmsg.Sent = False And Outmsg.To = "" Then
                    MessageDetails = "AutoBCC is configured to send a "
                    If CcCopy Then
                        MessageDetails = MessageDetails & "CC"
                    Else
                        MessageDetails = MessageDetails & "BCC"
                    End If
                    MessageDetails = MessageDetails & " copy to " & AutoBccAddress
                    If DisplayBanner Then MessageDetailsEnabled = True
                End If
            End If 'we aren't interested in items that aren't Outlook.OlObjectClass.olMail
        Catch ex As Exception
            'Do Nothing
        Finally
            If Not Outmsg Is Nothing Then System.Runtime.InteropServices.Marshal.ReleaseComObject(Outmsg)
        End Try
    End Sub

    Private Sub AddinModule_AddinStartupComplete(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.AddinStartupComplete
        ' Creating the key first matters. GetValue returns Nothing for a missing key, which would
        ' turn DisplayBanner's True default into False.
        SetDefaults()
        GetDefaults()
    End Sub

End Class
