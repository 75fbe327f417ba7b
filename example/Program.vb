' Does Outlook's part for the add-in: registration as an installer does it, loading the
' registered add-ins, opening and sending a mail, and the Options dialog.
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports Microsoft.Win32

Module Program
    Private Const AddinsKey As String = "Software\Microsoft\Office\Outlook\Addins"

    ''' <summary>
    ''' The first argument picks the mode. With no arguments it falls to the empty string and so to
    ''' Usage, which returns exit code 2. Every mode that completes returns 0.
    ''' </summary>
    Function Main(ByVal args As String()) As Integer
        Select Case If(args.Length > 0, args(0), "")
            Case "register"
                CallComFunctions(GetType(ComRegisterFunctionAttribute))
            Case "unregister"
                CallComFunctions(GetType(ComUnregisterFunctionAttribute))
            Case "send"
                ' "send" needs exactly four values after the verb, in the order To, CC, BCC,
                ' Subject. A field can be left empty by passing "".
                If args.Length <> 5 Then Return Usage()
                Dim app As New Outlook.Application
                ' The add-ins are loaded before Display and Send so that their NewInspector and
                ' ItemSend handlers are attached when those events are raised.
                LoadAddins(app)
                Dim mail As New Outlook.MailItem With {.To = args(1), .CC = args(2), .BCC = args(3), .Subject = args(4)}
                app.Display(mail)
                ' The note is read only after Display, because Display raises NewInspector for the
                ' add-ins.
                If AutoBcc.AddinModule.MessageDetailsEnabled Then Console.WriteLine("Note: " & AutoBcc.AddinModule.MessageDetails)
                app.Send(mail)
                ' These lines print after Send, so they show the fields as the ItemSend handlers
                ' left them, for example with the copy address appended.
                Console.WriteLine("To: " & mail.To)
                Console.WriteLine("CC: " & mail.CC)
                Console.WriteLine("BCC: " & mail.BCC)
            Case "options"
                Dim app As New Outlook.Application
                LoadAddins(app)
                app.ShowOptions()
            Case Else
                Return Usage()
        End Select
        Return 0
    End Function

    Private Function Usage() As Integer
        Console.Error.WriteLine("usage: Example register | unregister | send TO CC BCC SUBJECT | options")
        Return 2
    End Function

    ' What COM registration of the add-in's assembly runs: its register or unregister functions.
    Private Sub CallComFunctions(ByVal attribute As Type)
        For Each t In GetType(AutoBcc.AddinModule).Assembly.GetTypes()
            For Each method In t.GetMethods(BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Static)
                ' Only static methods are searched, so Invoke needs no target. Each marked method
                ' receives the type that declares it, for example ADXRegister(t) creates t and
                ' writes its add-in key.
                If method.IsDefined(attribute, False) Then method.Invoke(Nothing, {t})
            Next
        Next
    End Sub

    ' Outlook's start: every add-in recorded with LoadBehavior 3 is created, connected and told
    ' that start-up is complete.
    Private Sub LoadAddins(ByVal app As Outlook.Application)
        Dim addins As New List(Of Object)
        ' Current-user add-ins are connected before machine-wide ones. A hive without the key adds
        ' none.
        For Each root In {Registry.CurrentUser, Registry.LocalMachine}
            Using key = root.OpenSubKey(AddinsKey)
                If key Is Nothing Then Continue For
                For Each progId In key.GetSubKeyNames()
                    ' A missing LoadBehavior reads as 0, so the add-in is skipped.
                    If CInt(key.OpenSubKey(progId).GetValue("LoadBehavior", 0)) <> 3 Then Continue For
                    ' CreateObject and the later calls are late bound. Each registered ProgID must
                    ' name a COM-creatable object that has OnConnection and OnStartupComplete.
                    Dim addin = CreateObject(progId)
                    addin.OnConnection(app)
                    addins.Add(addin)
                Next
            End Using
        Next
        ' Start-up complete is sent only after every add-in is connected, so no add-in gets it
        ' before the others are connected.
        For Each addin In addins
            addin.OnStartupComplete()
        Next
    End Sub
End Module
