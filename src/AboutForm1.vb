Public Class AboutForm1
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Shows the version that start-up records as VersionInfo; OK closes the dialog through its
    ''' DialogResult.
    ''' </summary>
    Private Sub AboutForm1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.lblVersion.Text = "Version " & AddinModule.GetVersion()
    End Sub
End Class
