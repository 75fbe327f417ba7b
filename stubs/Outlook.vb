' Stand-in for Outlook's object model (Microsoft.Office.Interop.Outlook), the add-in's host.
' It is not Outlook: a plain in-memory host that raises the events an add-in handles when a
' mail is opened in a window or sent, and shows an Options dialog with the pages add-ins give it.
Imports System.Drawing
Imports System.Windows.Forms

Namespace Microsoft.Office.Interop.Outlook

    Public Enum OlObjectClass
        olMail = 43
    End Enum

    ' Outlook's application interface; the add-in only casts its host to it.
    Public Interface _Application
    End Interface

    Public Class Application
        Implements _Application

        Public Event ItemSend(ByVal Item As Object)
        Public Event NewInspector(ByVal Inspector As Inspector)
        Public Event OptionsPagesAdd(ByVal Pages As PropertyPages)

        ' Opens the item in a new window.
        Public Function Display(ByVal item As Object) As Inspector
            Dim window As New Inspector(item)
            RaiseEvent NewInspector(window)
            Return window
        End Function

        ' Sends the mail; add-ins see it in ItemSend before it goes out.
        Public Sub Send(ByVal item As MailItem)
            RaiseEvent ItemSend(item)
            item.Sent = True
        End Sub

        ' Tools, Options: asks the add-ins for their pages and shows them.
        Public Function ShowOptions() As DialogResult
            Dim pages As New PropertyPages
            RaiseEvent OptionsPagesAdd(pages)
            Using dialog As New OptionsDialog(pages)
                Return dialog.ShowDialog()
            End Using
        End Function
    End Class

    Public Class Inspector
        Public ReadOnly Property CurrentItem As Object

        Friend Sub New(ByVal item As Object)
            CurrentItem = item
        End Sub
    End Class

    ' Fields that are not set read as empty strings, as Outlook gives them.
    Public Class MailItem
        Public Property [To] As String = ""
        Public Property CC As String = ""
        Public Property BCC As String = ""
        Public Property Subject As String = ""
        Public Property Sent As Boolean
        Public ReadOnly Property [Class] As OlObjectClass = OlObjectClass.olMail

        ' The stand-in keeps its items in memory: there is no store to write to.
        Public Sub Save()
        End Sub
    End Class

    ' An options page, as Outlook's dialog sees it.
    Public Interface PropertyPage
        ReadOnly Property Dirty As Boolean
        Sub Apply()
    End Interface

    ' Outlook's dialog, as a page sees it: told when the page's settings change.
    Public Interface PropertyPageSite
        Sub OnStatusChange()
    End Interface

    Public Class PropertyPages
        Friend ReadOnly Items As New List(Of KeyValuePair(Of String, Control))

        Public Sub Add(ByVal Page As Object, ByVal Title As String)
            Items.Add(New KeyValuePair(Of String, Control)(Title, DirectCast(Page, Control)))
        End Sub
    End Class

    ' The Options dialog: a tab a page, OK, Cancel and Apply.
    Friend Class OptionsDialog
        Inherits Form
        Implements PropertyPageSite

        Private ReadOnly tabs As New TabControl With {.Dock = DockStyle.Fill}
        Private ReadOnly btnApply As New Button With {.Text = "Apply", .Enabled = False}

        Public Sub New(ByVal pages As PropertyPages)
            Text = "Options"
            ClientSize = New Size(440, 440)
            For Each entry In pages.Items
                Dim tab As New TabPage(entry.Key)
                entry.Value.Dock = DockStyle.Fill
                tab.Controls.Add(entry.Value)
                tabs.TabPages.Add(tab)
            Next
            Dim btnOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}
            Dim btnCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}
            Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 32,
                .FlowDirection = FlowDirection.RightToLeft}
            buttons.Controls.AddRange({btnApply, btnCancel, btnOK})
            Controls.Add(tabs)
            Controls.Add(buttons)
            AcceptButton = btnOK
            CancelButton = btnCancel
            AddHandler btnOK.Click, AddressOf ApplyPages
            AddHandler btnApply.Click, AddressOf ApplyPages
        End Sub

        Private Sub ApplyPages(ByVal sender As Object, ByVal e As EventArgs)
            For Each tab As TabPage In tabs.TabPages
                Dim page = DirectCast(tab.Controls(0), PropertyPage)
                If page.Dirty Then page.Apply()
            Next
            btnApply.Enabled = False
        End Sub

        Public Sub OnStatusChange() Implements PropertyPageSite.OnStatusChange
            btnApply.Enabled = True
        End Sub
    End Class

End Namespace
