Public Class DialogAbout

    Private Sub DialogAbout_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The title and version come from the assembly, as set in the project file.
        Me.Text = "About " & My.Application.Info.Title
        LabelTitle.Text = My.Application.Info.Title
        LabelVersion.Text = "Version " & My.Application.Info.Version.ToString
    End Sub

End Class
