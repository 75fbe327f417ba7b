' Stand-in for Add-in Express (AddinExpress.MSO and AddinExpress.ToolbarControls), the framework
' that registers the add-in where Outlook looks for add-ins, connects it to its host and hands it
' the host's events and options pages.
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports Outlook = Microsoft.Office.Interop.Outlook

Namespace AddinExpress.MSO

    <Flags>
    Public Enum ADXOfficeHostApp
        ohaOutlook = 1
    End Enum

    Public Class ADXAddinModule
        Inherits Component

        Private Const AddinsKey As String = "Software\Microsoft\Office\Outlook\Addins\"

        Public Property AddinName As String
        Public Property PageTitle As String
        Public Property PageType As String
        Public Property RegisterForAllUsers As Boolean
        Public Property SupportedApps As ADXOfficeHostApp
        Public ReadOnly Property HostApplication As Object

        Public Event AddinStartupComplete As EventHandler

        Public Overridable Function GetContainer() As IContainer
            Return Nothing
        End Function

        Public Overridable Sub UninstallControls()
        End Sub

        ' The host loads the add-in: it hands over its application, which the module passes on to
        ' its event components, and from then on asks it for its options page.
        Public Sub OnConnection(ByVal application As Object)
            _HostApplication = application
            For Each appEvents In GetContainer().Components.OfType(Of ADXOutlookAppEvents)()
                appEvents.Connect(application)
            Next
            Dim host = TryCast(application, Outlook.Application)
            If host IsNot Nothing Then AddHandler host.OptionsPagesAdd, AddressOf AddPage
        End Sub

        Public Sub OnStartupComplete()
            RaiseEvent AddinStartupComplete(Me, EventArgs.Empty)
        End Sub

        Private Sub AddPage(ByVal pages As Outlook.PropertyPages)
            If String.IsNullOrEmpty(PageType) Then Return
            pages.Add(Activator.CreateInstance(Me.GetType().Assembly.GetType(PageType, True)), PageTitle)
        End Sub

        ' Records the add-in under Outlook's add-in key, for all users or for this user.
        Public Shared Sub ADXRegister(ByVal t As Type)
            Dim addin = DirectCast(Activator.CreateInstance(t), ADXAddinModule)
            Using key = AddinsRoot(addin).CreateSubKey(AddinsKey & Marshal.GenerateProgIdForType(t))
                key.SetValue("FriendlyName", addin.AddinName)
                key.SetValue("LoadBehavior", 3)
            End Using
        End Sub

        Public Shared Sub ADXUnregister(ByVal t As Type)
            Dim addin = DirectCast(Activator.CreateInstance(t), ADXAddinModule)
            addin.UninstallControls()
            AddinsRoot(addin).DeleteSubKey(AddinsKey & Marshal.GenerateProgIdForType(t), False)
        End Sub

        Private Shared Function AddinsRoot(ByVal addin As ADXAddinModule) As RegistryKey
            Return If(addin.RegisterForAllUsers, Registry.LocalMachine, Registry.CurrentUser)
        End Function
    End Class

    Public Class ADXOutlookAppEvents
        Inherits Component

        Public Event ItemSend(ByVal sender As Object, ByVal e As ADXOlItemSendEventArgs)
        Public Event NewInspector(ByVal sender As Object, ByVal inspector As Object, ByVal folderName As String)

        Public Sub New(ByVal container As IContainer)
            container.Add(Me)
        End Sub

        Friend Sub Connect(ByVal application As Object)
            Dim host = TryCast(application, Outlook.Application)
            If host Is Nothing Then Return
            AddHandler host.ItemSend, Sub(item) Relay(Sub() RaiseEvent ItemSend(Me, New ADXOlItemSendEventArgs(item)))
            AddHandler host.NewInspector, Sub(inspector) Relay(Sub() RaiseEvent NewInspector(Me, inspector, ""))
        End Sub

        ' As at Outlook's event boundary, what a handler lets out is reported and the host goes on.
        Private Shared Sub Relay(ByVal raise As Action)
            Try
                raise()
            Catch ex As Exception
                Trace.TraceWarning("Add-in event handler failed: " & ex.Message)
            End Try
        End Sub
    End Class

    Public Class ADXOlItemSendEventArgs
        Inherits EventArgs

        Public ReadOnly Property Item As Object

        Friend Sub New(ByVal item As Object)
            Me.Item = item
        End Sub
    End Class

    Public Class ADXDirtyEventArgs
        Inherits EventArgs

        Public Property Dirty As Boolean
    End Class

    ' An options page: the host's dialog applies it, and it tells the dialog when it changes.
    Public Class ADXOlPropertyPage
        Inherits UserControl
        Implements Outlook.PropertyPage

        Private changed As Boolean

        Public Property Caption As String

        Public Event Apply As EventHandler
        Public Event Dirty(ByVal sender As Object, ByVal e As ADXDirtyEventArgs)

        Public Sub OnStatusChange()
            Dim e As New ADXDirtyEventArgs
            RaiseEvent Dirty(Me, e)
            If Not e.Dirty Then Return
            changed = True
            Dim site = TryCast(FindForm(), Outlook.PropertyPageSite)
            If site IsNot Nothing Then site.OnStatusChange()
        End Sub

        Private ReadOnly Property IsDirty As Boolean Implements Outlook.PropertyPage.Dirty
            Get
                Return changed
            End Get
        End Property

        Private Sub ApplyPage() Implements Outlook.PropertyPage.Apply
            RaiseEvent Apply(Me, EventArgs.Empty)
            changed = False
        End Sub
    End Class

End Namespace

Namespace AddinExpress.ToolbarControls

    Public Class ADXOutlookControlAdapter
        Inherits Component

        Public Sub New(ByVal container As IContainer)
            container.Add(Me)
        End Sub
    End Class

End Namespace
