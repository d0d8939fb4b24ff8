Namespace BotonAyuda

    ''' <summary>
    ''' Help button: a click opens the address in WebAyuda.
    ''' </summary>
    Public Class BotonAyuda
        Inherits Button

        ''' <summary>
        ''' Address of the help page opened by a click.
        ''' </summary>
        Public Property WebAyuda As String = ""

        Public Sub New()
            Me.Text = "Ayuda"
        End Sub

        Protected Overrides Sub OnClick(e As System.EventArgs)
            MyBase.OnClick(e)
            ' Opened the way Form1 opens cliente.ini, with errors swallowed.
            Try
                System.Diagnostics.Process.Start(WebAyuda)
            Catch ex As Exception

            End Try
        End Sub
    End Class

End Namespace
