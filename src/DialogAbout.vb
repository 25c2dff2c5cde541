Public Class DialogAbout

    Private Sub DialogAbout_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The title and version are this program's own, as the project file sets them.
        Dim info As New ApplicationServices.AssemblyInfo(GetType(DialogAbout).Assembly)
        Me.Text = "About " & info.Title
        LabelTitle.Text = info.Title
        LabelVersion.Text = "Version " & info.Version.ToString
    End Sub

End Class
