' Stand-in for Redemption's SafeMailItem: it wraps an Outlook item, reads its fields, saves it and
' resolves its recipients. There is no address book here, so an entry resolves when it is an SMTP
' address.
Imports System.Net.Mail

Namespace Redemption

    Public Class SafeMailItem
        Public Property Item As Object

        Public ReadOnly Property [Class] As Object
            Get
                Return Item.Class
            End Get
        End Property

        Public ReadOnly Property Subject As String
            Get
                Return Item.Subject
            End Get
        End Property

        Public ReadOnly Property [To] As String
            Get
                Return Item.To
            End Get
        End Property

        Public ReadOnly Property CC As String
            Get
                Return Item.CC
            End Get
        End Property

        Public ReadOnly Property BCC As String
            Get
                Return Item.BCC
            End Get
        End Property

        Public ReadOnly Property Sent As Boolean
            Get
                Return Item.Sent
            End Get
        End Property

        Public ReadOnly Property Recipients As SafeRecipients
            Get
                Return New SafeRecipients(Item)
            End Get
        End Property

        Public Sub Save()
            Item.Save()
        End Sub
    End Class

    Public Class SafeRecipients
        Private ReadOnly item As Object

        Friend Sub New(ByVal item As Object)
            Me.item = item
        End Sub

        ' Resolves every entry of To, CC and BCC; returns whether all of them resolved.
        Public Function ResolveAll() As Boolean
            Dim entries = String.Join(";", item.To, item.CC, item.BCC).Split({";"c, ","c})
            For Each entry In entries.Select(Function(text) text.Trim()).Where(Function(text) text <> "")
                Try
                    Dim address As New MailAddress(entry)
                Catch ex As FormatException
                    Return False
                End Try
            Next
            Return True
        End Function
    End Class

End Namespace
