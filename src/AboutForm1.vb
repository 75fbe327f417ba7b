Public Class AboutForm1
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Shows the version that start-up records as VersionInfo; OK closes the dialog through its
    ''' DialogResult.
    ''' </summary>
    Private Sub AboutForm1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Using addin As New AddinModule
            Me.lblVersion.Text = "Version " & addin.GetVersion()
        End Using
    End Sub
End Class
