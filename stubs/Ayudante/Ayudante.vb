' Stand-in for the helper programs that Form1 launches beside itself (RecuperarBD.exe,
' Reporting.exe, AccessDatabaseEngine_X64.exe), which are not part of this project. Copied under
' each of those names, it shows which file it is and ends when its window is closed, or after two
' seconds when there is no display to show it on.
Imports System.Windows.Forms

Module Ayudante

    Sub Main()
        Dim nombre As String = IO.Path.GetFileName(Reflection.Assembly.GetEntryAssembly().Location)
        Try
            Dim ventana As New Form With {.Text = nombre, .Width = 420, .Height = 120}
            ventana.Controls.Add(New Label With {.Text = "Sustituto de " & nombre, .Dock = DockStyle.Fill, .TextAlign = Drawing.ContentAlignment.MiddleCenter})
            Application.Run(ventana)
        Catch ex As Exception
            Threading.Thread.Sleep(2000)
        End Try
    End Sub

End Module
