Public Class AboutForm1
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Shows the file version of the add-in's assembly; OK closes the dialog through its
    ''' DialogResult.
    ''' </summary>
    Private Sub AboutForm1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim fvi As FileVersionInfo = FileVersionInfo.GetVersionInfo(GetType(AboutForm1).Assembly.Location)
        Me.lblVersion.Text = "Version " & fvi.FileVersion
    End Sub
End Class
