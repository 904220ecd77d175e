Imports System.Reflection

Public NotInheritable Class OnLoadSplashScreen

    ''' <summary>
    ''' Version's designer text is the format string; the minor number pads to two digits, so
    ''' version 2.5 shows "Version 2.05".
    ''' </summary>
    Private Sub OnLoadSplashScreen_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        'Set the title based on Assembly Information Title.
        If My.Application.Info.Title <> "" Then
            ApplicationTitle.Text = My.Application.Info.Title
        Else
            ' An empty assembly title falls back to the assembly name.
            ApplicationTitle.Text = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
        End If

        'Format the version information based on Assembly Information version.
        Version.Text = System.String.Format(Version.Text, My.Application.Info.Version.Major, My.Application.Info.Version.Minor)

        Copyright.Text = "Created by Sample Vendor"

    End Sub

End Class
