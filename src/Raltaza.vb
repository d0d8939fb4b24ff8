''' <summary>
''' Shared helpers used by Form1: the decimal separators that turn a number written with the
''' current culture into an SQL literal, and the compaction of Access databases.
''' </summary>
Public Class Raltaza

    ''' <summary>
    ''' Decimal separator of the current culture, the one a Double gets when converted to String.
    ''' </summary>
    Public Shared ReadOnly Property SeparadorDecimal As String
        Get
            Return Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
        End Get
    End Property

    ''' <summary>
    ''' Decimal separator that the SQL text expects.
    ''' </summary>
    Public Const GlobalSeparadorInternacional As String = "."

    Public Class BasesDeDatos

        ''' <summary>
        ''' Engine type of the compacted file, as the connection string's Jet OLEDB:Engine Type.
        ''' </summary>
        Public Enum FormatoAccess
            Access2007 = 5
        End Enum

        ''' <summary>
        ''' Compacts the Access file origen into the new file destino through the Access engine.
        ''' When borrarDestino is True an existing destino is deleted first, since the engine
        ''' refuses to compact into an existing file.
        ''' </summary>
        Public Shared Sub CompactarAccess(origen As String, pwdOrigen As String, destino As String, pwdDestino As String, formato As FormatoAccess, borrarDestino As Boolean)
            If borrarDestino And IO.File.Exists(destino) Then
                IO.File.Delete(destino)
            End If
            Dim Motor As Object = CreateObject("JRO.JetEngine")
            Motor.CompactDatabase("Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & origen & ";Persist Security Info=False;Jet OLEDB:Database Password=" & pwdOrigen & "", _
                                  "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & destino & ";Jet OLEDB:Engine Type=" & CInt(formato) & ";Jet OLEDB:Database Password=" & pwdDestino & "")
        End Sub

    End Class

End Class
