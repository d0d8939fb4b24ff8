' Finds the Access database installed beside the executable and runs maintenance operations on it
' from one form: compacting with a dated backup, purging billing rows, recomputing invoice and
' line taxes over a date range, removing card-payment movement entries, launching helper
' executables and checking a stored display-scaling value. ObtenerNombreBD must run first, and
' Form1_Load calls it, because every database operation builds its connection string from the
' NombreBaseDatos and PwdCorrecta fields it sets. When the name is empty, the compact and purge
' handlers refuse to run. Each operation opens its own OLE DB connection, and the tax repair opens
' a second one per invoice. Progress is reported through Label3, pgbEliminando and Panel5, which
' starts hidden.
Imports System.IO
Imports System.Threading

Public Class Form1

    ''' <summary>
    ''' Set by ObtenerNombreBD to the base name without extension. It stays empty when no expected
    ''' file is found, and the compact and purge handlers check for that before doing anything.
    ''' </summary>
    Dim NombreBaseDatos As String = ""
    ''' <summary>
    ''' Password paired with NombreBaseDatos and spliced into every connection string. Which value
    ''' is used depends on the numbered file that was found.
    ''' </summary>
    Dim PwdCorrecta As String = ""

    ''' <summary>
    ''' Filled by BorrarFacturacione from the configuration tables and kept between calls. A later
    ''' call that finds no rows leaves the earlier values in place.
    ''' </summary>
    Public claveCertificado As String = ""
    Public Nombrecertificado As String = ""

    ''' <summary>
    ''' Runs the detection first, since the name checks below and TieneActivadoTicketbai both need
    ''' NombreBaseDatos and PwdCorrecta.
    ''' </summary>
    Private Sub Form1_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        ObtenerNombreBD()
        ' Names are lower-cased before matching, so the checks ignore case. Cliente02 and
        ' Cliente25 show the integrity pair here, while ObtenerNombreBD has already shown it for
        ' Cliente43 to Cliente51.
        If NombreBaseDatos.ToLower.Contains("cliente02") Or NombreBaseDatos.ToLower.Contains("cliente25") Or NombreBaseDatos.ToLower.Contains("aplicaciones") Then
            MostrarBotonesIntegridadventas()
        Else
            ' For these names neither the repositioning nor the ticketbai check runs, so Button10
            ' and Button11 keep their designer state.
            If NombreBaseDatos.ToLower.Contains("controladores") Or NombreBaseDatos.ToLower.Contains("comerc") Then
                Exit Sub
            End If
            ' Button10 and Button11 take over the slots of the integrity pair, so they appear in
            ' that row when shown.
            Button10.Location = cmdNumIntegridad.Location
            Button11.Location = cmdIntegridad.Location

            ' Opens the database at load time. If the file cannot be opened the call returns the
            ' stored flag, False at first, and the buttons stay hidden.
            If TieneActivadoTicketbai() Then
                Button10.Visible = True
                Button11.Visible = True
            End If

        End If

    End Sub

    ''' <summary>
    ''' Result holder kept at form level, so a failed or empty read returns whatever an earlier call
    ''' stored.
    ''' </summary>
    Dim tieneTicketbai As Boolean = False
    ''' <summary>
    ''' Reads only the first row of RaltazaConfigAmpliacion and reports whether its ConfigURA column
    ''' equals "Activado". Any exception, such as a missing table or column, is swallowed and the
    ''' stored flag is returned unchanged.
    ''' </summary>
    Function TieneActivadoTicketbai() As Boolean

        Dim Ruta As String
        Ruta = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & Application.StartupPath & "\" & NombreBaseDatos & ".mdb;Persist Security Info=False;Jet OLEDB:Database Password=" & PwdCorrecta & ""
        Dim sqlupdate = New OleDb.OleDbCommand
        Dim _conexion As New OleDb.OleDbConnection(Ruta)
        Try
            _conexion.Open()
            If _conexion.State = ConnectionState.Open Then

                sqlupdate = New OleDb.OleDbCommand("Select * from RaltazaConfigAmpliacion" _
                                                   , _conexion)

                Dim _reader As OleDb.OleDbDataReader

                _reader = sqlupdate.ExecuteReader()

                If _reader.Read Then
                    If _reader("ConfigURA") = "Activado" Then
                        tieneTicketbai = True
                    Else
                        tieneTicketbai = False
                    End If
                End If
                _reader.Close()
            End If
            _conexion.Close()


        Catch Excepcion As Exception
            _conexion.Close()
        End Try


        Return tieneTicketbai
    End Function

    ''' <summary>
    ''' Checks BDCliente01.mdb through BDCliente51.mdb in numeric order beside the executable. The
    ''' first one found sets the name and password, and the rest are skipped; when none exist, both
    ''' fields stay empty. Files 01–36, 37–42 and 43–51 use three different passwords, and only
    ''' 43–51 also reveal the integrity buttons. Moving a file between ranges therefore changes both
    ''' the password tried and the buttons shown.
    ''' </summary>
    Sub ObtenerNombreBD()
        If (File.Exists(Application.StartupPath & "\BDCliente01.mdb")) Then
            NombreBaseDatos = "BDCliente01"
            PwdCorrecta = "<DB_PASSWORD_1>"
        ElseIf (File.Exists(Application.StartupPath & "\BDCliente02.mdb")) Then
            NombreBaseDatos = "BDCliente02"
            PwdCorrecta = "<DB_PASSWORD_1>"
        ElseIf (File.Exists(Application.StartupPath & "\BDCliente03.mdb")) Then
            NombreBaseDatos = "BDCliente03"
            PwdCorrecta = "<DB_PASSWORD_1>"
        ElseIf (File.Exists(Application.StartupPath & "\BDCliente04.mdb")) Then
            NombreBaseDatos = "BDCliente04"
            PwdCorrecta = "<DB_PASSWORD_1>"
        ElseIf (File.Exists(Application.StartupPath & "\BDCliente05.mdb")) Then
            NombreBaseDatos = "BDCliente05"
            PwdCorrecta = "<DB_PASSWORD_1>"
        ElseIf (File.Exists(Application.StartupPath & "\BDCliente06.mdb")) Then
            NombreBaseDatos = "BDCliente06"
            PwdCorrecta = "<DB_PASSWORD_1>"
        ElseIf (File.Exists(Application.StartupPath & "\BDCliente07.mdb")) Then
            NombreBaseDatos = "BDCliente07"
            PwdCorrecta = "<DB_PASSWORD_1>"
        ElseIf (File.Exists(Application.StartupPath & "\BDCliente08.mdb")) Then
            NombreBaseDatos = "BDCliente08"
            PwdCorrecta = "<DB_PASSWORD_1>"
        ElseIf (File.Exists(Application.StartupPath & "\BDCliente09.mdb")) Then
            NombreBaseDatos = "BDCliente09"
            PwdCorrecta = "<DB_PASSWORD_1>"
        ElseIf (File.Exists(Application.StartupPath & "\BDCliente10.mdb")) Then
            NombreBaseDatos = "BDCliente10"
            PwdCorrecta = "<DB_PASSWORD_1>"
        ElseIf (File.Exists(Application.StartupPath & "\BDCliente11.mdb")) Then
            NombreBaseDatos = "BDCliente11"
            PwdCorrecta = "<DB_PASSWORD_1>"
        ElseIf (File.Exists(Application.StartupPath & "\BDCliente12.mdb")) Then
            NombreBaseDatos = "BDCliente12"
            PwdCorrecta = "<DB_PASSWORD_1>"
        ElseIf (File.Exists(Application.StartupPath & "\BDCliente13.mdb")) Then
            NombreBaseDatos = "BDCliente13"
            PwdCorrecta = "<DB_PASSWORD_1>"
        ElseIf (File.Exists(Application.StartupPath & "\BDCliente14.mdb")) Then
            NombreBaseDatos = "BDCliente14"
            PwdCorrecta = "<DB_PASSWORD_1>"
        ElseIf (File.Exists(Application.StartupPath & "\BDCliente15.mdb")) Then
            NombreBaseDatos = "BDCliente15"
            PwdCorrecta = "<DB_PASSWORD_1>"
        ElseIf (File.Exists(Application.StartupPath & "\BDCliente16.mdb")) Then
            NombreBaseDatos = "BDCliente16"
            PwdCorrecta = "<DB_PASSWORD_1>"
        ElseIf (File.Exists(Application.StartupPath & "\BDCliente17.mdb")) Then
            NombreBaseDatos = "BDCliente17"
            PwdCorrecta = "<DB_PASSWORD_1>"
        ElseIf (File.Exists(Application.StartupPath & "\BDCliente18.mdb")) Then
            NombreBaseDatos = "BDCliente18"
            PwdCorrecta = "<DB_PASSWORD_1>"
        ElseIf (File.Exists(Application.StartupPath & "\BDCliente19.mdb")) Then
            NombreBaseDatos = "BDCliente19"
            PwdCorrecta = "<DB_PASSWORD_1>"
        ElseIf (File.Exists(Application.StartupPath & "\BDCliente20.mdb")) Then
            NombreBaseDatos = "BDCliente20"
            PwdCorrecta = "<DB_PASSWORD_1>"
        ElseIf (File.Exists(Application.StartupPath & "\BDCliente21.mdb")) Then
            NombreBaseDatos = "BDCliente21"
            PwdCorrecta = "<DB_PASSWORD_1>"
        ElseIf (File.Exists(Application.StartupPath & "\BDCliente22.mdb")) Then
            NombreBaseDatos = "BDCliente22"
            PwdCorrecta = "<DB_PASSWORD_1>"
        ElseIf (File.Exists(Application.StartupPath & "\BDCliente23.mdb")) Then
            NombreBaseDatos = "BDCliente23"
            PwdCorrecta = "<DB_PASSWORD_1>"
        ElseIf (File.Exists(Application.StartupPath & "\BDCliente24.mdb")) Then
            NombreBaseDatos = "BDCliente24"
            PwdCorrecta = "<DB_PASSWORD_1>"
        ElseIf (File.Exists(Application.StartupPath & "\BDCliente25.mdb")) Then
            NombreBaseDatos = "BDCliente25"
            PwdCorrecta = "<DB_PASSWORD_1>"
        ElseIf (File.Exists(Application.StartupPath & "\BDCliente26.mdb")) Then
            NombreBaseDatos = "BDCliente26"
            PwdCorrecta = "<DB_PASSWORD_1>"
        ElseIf (File.Exists(Application.StartupPath & "\BDCliente27.mdb")) Then
            NombreBaseDatos = "BDCliente27"
            PwdCorrecta = "<DB_PASSWORD_1>"
        ElseIf (File.Exists(Application.StartupPath & "\BDCliente28.mdb")) Then
            NombreBaseDatos = "BDCliente28"
            PwdCorrecta = "<DB_PASSWORD_1>"
        ElseIf (File.Exists(Application.StartupPath & "\BDCliente29.mdb")) Then
            NombreBaseDatos = "BDCliente29"
            PwdCorrecta = "<DB_PASSWORD_1>"
        ElseIf (File.Exists(Application.StartupPath & "\BDCliente30.mdb")) Then
            NombreBaseDatos = "BDCliente30"
            PwdCorrecta = "<DB_PASSWORD_1>"
        ElseIf (File.Exists(Application.StartupPath & "\BDCliente31.mdb")) Then
            NombreBaseDatos = "BDCliente31"
            PwdCorrecta = "<DB_PASSWORD_1>"
        ElseIf (File.Exists(Application.StartupPath & "\BDCliente32.mdb")) Then
            NombreBaseDatos = "BDCliente32"
            PwdCorrecta = "<DB_PASSWORD_1>"
        ElseIf (File.Exists(Application.StartupPath & "\BDCliente33.mdb")) Then
            NombreBaseDatos = "BDCliente33"
            PwdCorrecta = "<DB_PASSWORD_1>"
        ElseIf (File.Exists(Application.StartupPath & "\BDCliente34.mdb")) Then
            NombreBaseDatos = "BDCliente34"
            PwdCorrecta = "<DB_PASSWORD_1>"
        ElseIf (File.Exists(Application.StartupPath & "\BDCliente35.mdb")) Then
            NombreBaseDatos = "BDCliente35"
            PwdCorrecta = "<DB_PASSWORD_1>"
        ElseIf (File.Exists(Application.StartupPath & "\BDCliente36.mdb")) Then
            NombreBaseDatos = "BDCliente36"
            PwdCorrecta = "<DB_PASSWORD_1>"
        ElseIf (File.Exists(Application.StartupPath & "\BDCliente37.mdb")) Then
            NombreBaseDatos = "BDCliente37"
            PwdCorrecta = "<DB_PASSWORD_2>"
        ElseIf (File.Exists(Application.StartupPath & "\BDCliente38.mdb")) Then
            NombreBaseDatos = "BDCliente38"
            PwdCorrecta = "<DB_PASSWORD_2>"
        ElseIf (File.Exists(Application.StartupPath & "\BDCliente39.mdb")) Then
            NombreBaseDatos = "BDCliente39"
            PwdCorrecta = "<DB_PASSWORD_2>"
        ElseIf (File.Exists(Application.StartupPath & "\BDCliente40.mdb")) Then
            NombreBaseDatos = "BDCliente40"
            PwdCorrecta = "<DB_PASSWORD_2>"
        ElseIf (File.Exists(Application.StartupPath & "\BDCliente41.mdb")) Then
            NombreBaseDatos = "BDCliente41"
            PwdCorrecta = "<DB_PASSWORD_2>"
        ElseIf (File.Exists(Application.StartupPath & "\BDCliente42.mdb")) Then
            NombreBaseDatos = "BDCliente42"
            PwdCorrecta = "<DB_PASSWORD_2>"
        ElseIf (File.Exists(Application.StartupPath & "\BDCliente43.mdb")) Then
            NombreBaseDatos = "BDCliente43"
            PwdCorrecta = "<DB_PASSWORD_3>"
            ' The designer has already created the buttons by the time Load runs, so setting
            ' Visible from here works.
            MostrarBotonesIntegridadventas()
        ElseIf (File.Exists(Application.StartupPath & "\BDCliente44.mdb")) Then
            NombreBaseDatos = "BDCliente44"
            PwdCorrecta = "<DB_PASSWORD_3>"
            MostrarBotonesIntegridadventas()
        ElseIf (File.Exists(Application.StartupPath & "\BDCliente45.mdb")) Then
            NombreBaseDatos = "BDCliente45"
            PwdCorrecta = "<DB_PASSWORD_3>"
            MostrarBotonesIntegridadventas()
        ElseIf (File.Exists(Application.StartupPath & "\BDCliente46.mdb")) Then
            NombreBaseDatos = "BDCliente46"
            PwdCorrecta = "<DB_PASSWORD_3>"
            MostrarBotonesIntegridadventas()
        ElseIf (File.Exists(Application.StartupPath & "\BDCliente47.mdb")) Then
            NombreBaseDatos = "BDCliente47"
            PwdCorrecta = "<DB_PASSWORD_3>"
            MostrarBotonesIntegridadventas()
        ElseIf (File.Exists(Application.StartupPath & "\BDCliente48.mdb")) Then
            NombreBaseDatos = "BDCliente48"
            PwdCorrecta = "<DB_PASSWORD_3>"
            MostrarBotonesIntegridadventas()
        ElseIf (File.Exists(Application.StartupPath & "\BDCliente49.mdb")) Then
            NombreBaseDatos = "BDCliente49"
            PwdCorrecta = "<DB_PASSWORD_3>"
            MostrarBotonesIntegridadventas()
        ElseIf (File.Exists(Application.StartupPath & "\BDCliente50.mdb")) Then
            NombreBaseDatos = "BDCliente50"
            PwdCorrecta = "<DB_PASSWORD_3>"
            MostrarBotonesIntegridadventas()
        ElseIf (File.Exists(Application.StartupPath & "\BDCliente51.mdb")) Then
            NombreBaseDatos = "BDCliente51"
            PwdCorrecta = "<DB_PASSWORD_3>"
            MostrarBotonesIntegridadventas()
        End If
    End Sub

    ''' <summary>
    ''' Shows the button pair that opens the date-range tax repair.
    ''' </summary>
    Sub MostrarBotonesIntegridadventas()
        cmdIntegridad.Visible = True
        cmdNumIntegridad.Visible = True
    End Sub


    ''' <summary>
    ''' Compacts into a temporary copy, keeps the old file as a dated backup and moves the compacted
    ''' copy into the original name. The same steps repeat for _log.ldb when that file exists.
    ''' </summary>
    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles btnCompactar.Click, Button3.Click
        Try
            If NombreBaseDatos.Length > 0 Then
                Label3.Text = "Compactando"
                Label3.Refresh()
                Panel5.Visible = True

                Dim Origen As String = Application.StartupPath & "\" & NombreBaseDatos & ".mdb"
                Dim Destino As String = Application.StartupPath & "\" & NombreBaseDatos & "_temp.mdb"
                Me.pgbEliminando.Value = 10
                ' The same password is given for source and target, so the compacted copy opens
                ' with the password the rest of the form uses.
                Raltaza.BasesDeDatos.CompactarAccess(Origen, PwdCorrecta, Destino, PwdCorrecta, Raltaza.BasesDeDatos.FormatoAccess.Access2007, True)
                Me.pgbEliminando.Value = 50

                ' The backup name uses an unpadded day and month. For example, BDCliente05 on day 7
                ' of month 3 becomes BDCliente05Copia7Copia3Copia followed by the year and ".mdb".
                ' An existing backup with that name is deleted first because RenameFile fails when
                ' the target name already exists.
                If File.Exists(Application.StartupPath & "\" & NombreBaseDatos & "Copia" & Date.Now.Day & "Copia" & Date.Now.Month & "Copia" & Date.Now.Year & ".mdb") = True Then
                    My.Computer.FileSystem.DeleteFile(Application.StartupPath & "\" & NombreBaseDatos & "Copia" & Date.Now.Day & "Copia" & Date.Now.Month & "Copia" & Date.Now.Year & ".mdb")
                End If

                Me.pgbEliminando.Value = 75
                ' The original must be renamed away before the temporary file can take its name.
                ' RenameFile takes a bare new name and keeps the file in its folder.
                My.Computer.FileSystem.RenameFile(Origen, NombreBaseDatos & "Copia" & Date.Now.Day & "Copia" & Date.Now.Month & "Copia" & Date.Now.Year & ".mdb")
                My.Computer.FileSystem.RenameFile(Destino, NombreBaseDatos & ".mdb")

                Dim FichLogOrigen As String = Application.StartupPath & "\_log.ldb"
                Dim FichLogDestino As String = Application.StartupPath & "\_temp_log.ldb"
                If File.Exists(FichLogOrigen) = True Then
                    ' The log is compacted with an empty password on both sides, unlike the main
                    ' database.
                    Raltaza.BasesDeDatos.CompactarAccess(FichLogOrigen, "", FichLogDestino, "", Raltaza.BasesDeDatos.FormatoAccess.Access2007, True)

                    If File.Exists(Application.StartupPath & "\_log" & Date.Now.Day & "Copia" & Date.Now.Month & "Copia" & Date.Now.Year & ".mdb") = True Then
                        My.Computer.FileSystem.DeleteFile(Application.StartupPath & "\_log" & Date.Now.Day & "Copia" & Date.Now.Month & "Copia" & Date.Now.Year & ".mdb")
                    End If
                    ' The log backup gets the .mdb extension and has no "Copia" between the name
                    ' and the day, e.g. _log7Copia3Copia followed by the year.
                    My.Computer.FileSystem.RenameFile(FichLogOrigen, "_log" & Date.Now.Day & "Copia" & Date.Now.Month & "Copia" & Date.Now.Year & ".mdb")
                    My.Computer.FileSystem.RenameFile(FichLogDestino, "_log.ldb")

                End If


                Me.pgbEliminando.Value = 100

                Label3.Text = "Proceso finalizado"
                Label3.Refresh()

                MessageBox.Show("Proceso de compactación finalizado correctamente")
            Else
                MessageBox.Show("La aplicación no se encuentra en la carpeta BDxxxxx")
            End If
        Catch ex As Exception
            ' Prefers the inner exception's message when one is present, as it is the more
            ' specific error.
            If ex.InnerException Is Nothing Then
                MessageBox.Show(ex.Message)
            Else
                MessageBox.Show(ex.InnerException.Message)
            End If
        End Try
    End Sub


    ''' <summary>
    ''' After a Yes confirmation, clears the send queue through BorrarFacturacione, empties one of
    ''' two pairs of detail tables, then deletes Facturacion rows dated before sixty days ago.
    ''' Everything runs on one connection with no transaction, so a failure part-way leaves the
    ''' earlier deletions in place.
    ''' </summary>
    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles btnLimpiarTemporales.Click, Button2.Click
        If NombreBaseDatos.Length > 0 Then
            Dim str As String = "¿Desea eliminar los datos de facturación con fecha inferior a 60 días?"
            Dim Ret As MsgBoxResult
            Ret = MsgBox(str, vbYesNo, "RALTAZA")
            If Ret = MsgBoxResult.Yes Then
                Label3.Text = "Eliminando"
                Label3.Refresh()
                Panel5.Visible = True
                Dim Ruta As String
                Ruta = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & Application.StartupPath & "\" & NombreBaseDatos & ".mdb;Persist Security Info=False;Jet OLEDB:Database Password=" & PwdCorrecta & ""

                Try
                    Dim _conexion As New OleDb.OleDbConnection(Ruta)
                    _conexion.Open()
                    If _conexion.State = ConnectionState.Open Then
                        Me.pgbEliminando.Value = 25
                        ' Runs first on the same open connection. Its own errors are swallowed, so
                        ' the deletions below go ahead even if it fails.
                        BorrarFacturacione(_conexion)
                        Dim sqlupdate As OleDb.OleDbCommand

                        ' Chooses which table pair to empty using the Form1_Load name checks plus
                        ' controladores and comerc. The ">=0" condition removes every row with a
                        ' non-negative number, whatever its date.
                        If NombreBaseDatos.ToLower.Contains("cliente02") Or NombreBaseDatos.ToLower.Contains("cliente25") Or NombreBaseDatos.ToLower.Contains("aplicaciones") Or NombreBaseDatos.ToLower.Contains("controladores") Or NombreBaseDatos.ToLower.Contains("comerc") Then
                            'Cabeceras
                            sqlupdate = New OleDb.OleDbCommand("DELETE * FROM cabeceras " _
                                                              & "WHERE cabeceras.Numfactura>=0", _conexion)
                            sqlupdate.ExecuteNonQuery()
                            sqlupdate.Dispose()
                            Me.pgbEliminando.Value = 50
                            'lineas
                            sqlupdate = New OleDb.OleDbCommand("DELETE * FROM lineas " _
                                                              & "WHERE lineas.Numfactura>=0", _conexion)
                            sqlupdate.ExecuteNonQuery()
                            sqlupdate.Dispose()

                        Else
                            sqlupdate = New OleDb.OleDbCommand("DELETE * FROM Historificacion " _
                                                             & "WHERE Historificacion.NumFacturacion>=0", _conexion)
                            sqlupdate.ExecuteNonQuery()
                            sqlupdate.Dispose()
                            Me.pgbEliminando.Value = 50
                            'cabeceraslineas
                            sqlupdate = New OleDb.OleDbCommand("DELETE * FROM cabeceraslineas " _
                                                             & "WHERE cabeceraslineas.CabIdFacturacion>=0", _conexion)
                            sqlupdate.ExecuteNonQuery()
                            sqlupdate.Dispose()
                        End If
                        Me.pgbEliminando.Value = 75
                        'Comprobamos la fecha
                        Dim DateFormat As String = "MM/dd/yyyy"
                        ' The cutoff is today minus 60 days, formatted month-first, as Jet reads a #
                        ' literal. The comparison is strict, so rows dated exactly on the cutoff
                        ' day stay.
                        sqlupdate = New OleDb.OleDbCommand("DELETE FROM Facturacion " & "WHERE Facturacion.FechaFacturacion<#" & Format(Date.Now.AddDays(-60), DateFormat) & "#", _conexion)
                        sqlupdate.ExecuteNonQuery()
                        sqlupdate.Dispose()

                        Me.pgbEliminando.Value = 100
                    End If
                    _conexion.Close()
                    _conexion.Dispose()

                    Label3.Text = "Proceso finalizado"
                    Label3.Refresh()
                    MessageBox.Show("Proceso de borrado de temporales finalizado correctamente")
                Catch ex As Exception
                    ' Shows the full exception text, including the stack trace.
                    MsgBox(ex.ToString)
                End Try

            End If
        Else
            MessageBox.Show("La aplicación no se encuentra en la carpeta BDxxxxx")
        End If
    End Sub


    ''' <summary>
    ''' Loads the certificate name and key, first from RaltazaConfigAmpliacion and then, if it has a
    ''' row, from RaltazaConfigTicketBAI, which overrides. Only when both values end up empty are
    ''' all rows of RaltazaEnvioFactura deleted. Any failure, such as a missing table or column,
    ''' ends the method silently at that point.
    ''' </summary>
    Sub BorrarFacturacione(_conexion As OleDb.OleDbConnection)
        Dim comman As New OleDb.OleDbCommand
        Dim myReader As OleDb.OleDbDataReader
        Dim SqlSelect As String = "SELECT * From RaltazaConfigAmpliacion"

        Try

            comman = New OleDb.OleDbCommand(SqlSelect, _conexion)
            myReader = comman.ExecuteReader()
            If myReader.Read() Then
                ' IIf evaluates both branches before choosing. DBNull becomes an empty string, so
                ' the Length test below works.
                Nombrecertificado = IIf(IsDBNull(myReader("NombreCertificado")) = True, "", myReader("NombreCertificado"))
                claveCertificado = IIf(IsDBNull(myReader("ClaveCertificado")) = True, "", myReader("ClaveCertificado"))
            End If
            myReader.Close()
            comman.Dispose()

            SqlSelect = "SELECT NombreCertificado, ClaveCertificado From RaltazaConfigTicketBAI"
            comman = New OleDb.OleDbCommand(SqlSelect, _conexion)
            myReader = comman.ExecuteReader()
            If myReader.Read() Then
                Nombrecertificado = IIf(IsDBNull(myReader("NombreCertificado")) = True, "", myReader("NombreCertificado"))
                claveCertificado = IIf(IsDBNull(myReader("ClaveCertificado")) = True, "", myReader("ClaveCertificado"))
            End If
            myReader.Close()

            ' Both must be empty. A name without a key, or a key without a name, keeps the queue.
            If Nombrecertificado.Length = 0 And claveCertificado.Length = 0 Then

                comman = New OleDb.OleDbCommand("DELETE * FROM RaltazaEnvioFactura", _conexion)
                comman.ExecuteNonQuery()
                comman.Dispose()
            End If
        Catch objException As OleDb.OleDbException
        Catch objException As Exception
        End Try
    End Sub

    Private Sub cmd_Salir_Click(sender As System.Object, e As System.EventArgs) Handles cmd_Salir.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Launches the helper executable found beside this program and closes the form without waiting
    ''' for it. The two launch handlers below follow the same pattern with different files.
    ''' </summary>
    Private Sub cmdRecuperarBD_Click(sender As System.Object, e As System.EventArgs) Handles cmdRecuperarBD.Click, Button4.Click
        If IO.File.Exists(Application.StartupPath & "\RecuperarBD.exe") = True Then
            Dim IniciarProcesoPrueba As New Process
            IniciarProcesoPrueba.StartInfo.FileName = Application.StartupPath & "\RecuperarBD.exe"
            IniciarProcesoPrueba.Start()
            Me.Close()
        Else
            MsgBox("No existe el fichero")
        End If
    End Sub

    Private Sub cmdInstalarReport_Click(sender As System.Object, e As System.EventArgs) Handles cmdInstalarReport.Click, Button5.Click
        If IO.File.Exists(Application.StartupPath & "\Reporting.exe") = True Then
            Dim IniciarProcesoPrueba As New Process
            IniciarProcesoPrueba.StartInfo.FileName = Application.StartupPath & "\Reporting.exe"
            IniciarProcesoPrueba.Start()
            Me.Close()
        Else
            MsgBox("No existe el fichero")
        End If
    End Sub

    Private Sub cmdInstalarMotor_Click(sender As System.Object, e As System.EventArgs) Handles cmdInstalarMotor.Click, Button6.Click
        If IO.File.Exists(Application.StartupPath & "\AccessDatabaseEngine_X64.exe") Then
            Dim IniciarProcesoPrueba As New Process
            IniciarProcesoPrueba.StartInfo.FileName = Application.StartupPath & "\AccessDatabaseEngine_X64.exe"
            IniciarProcesoPrueba.Start()

            Me.Close()
        Else
            MsgBox("No existe el fichero")
        End If
    End Sub

    ''' <summary>
    ''' Maps ObtenerEscala's result to a message. 0 means correct, 1 and 2 each name the desktop
    ''' scale expected for them, and any other value, including -1 from a failed lookup, gets the
    ''' 150% message.
    ''' </summary>
    Private Sub cmdComprobarEscala_Click(sender As System.Object, e As System.EventArgs) Handles cmdComprobarEscala.Click, Button7.Click
        Select Case ObtenerEscala()
            Case 0
                MsgBox("Resolución Correcta", MsgBoxStyle.Information, "Resolución Pantalla")
            Case 1
                MsgBox("La resolución no es la correcta, debería ser en el escritorio el 100%" & vbCrLf & "y en otra pestaña el zoom en la zona superior derecha al 150% ", MsgBoxStyle.Information, "Resolución Pantalla")
            Case 2
                MsgBox("La resolución no es la correcta, debería ser en el escritorio el 125% " & vbCrLf & "y en otra pestaña el zoom en la zona superior derecha al 150% ", MsgBoxStyle.Information, "Resolución Pantalla")
            Case Else
                MsgBox("La resolución no es la correcta, debería ser en el escritorio el 150%", MsgBoxStyle.Information, "Resolución Pantalla")
        End Select
    End Sub

    ''' <summary>
    ''' Takes the first subkey name under HKLM\SOFTWARE\Classes\Local Settings\MrtCache as a version
    ''' string and reads the "escala" value from that subkey of HKCU\SOFTWARE\RALTAZA. Returns 0
    ''' when that user key or value is missing and -1 when anything throws.
    ''' </summary>
    Public Function ObtenerEscala() As Integer
        Dim valorEscala As Integer = 0

        Try
            Dim version As String = ""
            Using key1 As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\Classes\Local Settings\MrtCache")
                Dim subkey1 As String() = key1.GetSubKeyNames()
                ' A missing MrtCache key gives Nothing, and a key with no subkeys gives an empty
                ' array. Both throw here and end in the -1 result.
                version = subkey1(0)
            End Using

            If version.Length > 0 Then
                Using key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("SOFTWARE\RALTAZA\" & version)
                    If key IsNot Nothing Then
                        Dim value As Object = key.GetValue("escala")
                        If value IsNot Nothing Then
                            ' CType from Object converts a DWORD value straight to Integer. A
                            ' string value that is not numeric throws and also yields -1.
                            valorEscala = CType(value, Integer)
                        End If
                    End If
                End Using
            End If
        Catch ex As Exception
            valorEscala = -1
        End Try

        Return valorEscala
    End Function

    ''' <summary>
    ''' Runs Reporting.exe and waits for it on the UI thread, then opens cliente.ini if it exists.
    ''' The form does not repaint or respond while the loop runs.
    ''' </summary>
    Private Sub Button8_Click(sender As System.Object, e As System.EventArgs) Handles Button8.Click, Button9.Click

        If IO.File.Exists(Application.StartupPath & "\Reporting.exe") = True Then
            Try
                Dim IniciarProcesoPrueba As New Process
                IniciarProcesoPrueba.StartInfo.FileName = Application.StartupPath & "\Reporting.exe"
                AddHandler IniciarProcesoPrueba.Exited, AddressOf Me.IniciarProcesoPrueba_Exited
                IniciarProcesoPrueba.Start()

                EstaCerrandoReport = True
                ' The loop ends when either the Exited handler or the HasExited poll clears the
                ' flag. Refresh discards cached process data before each HasExited read.
                Do Until EstaCerrandoReport = False

                    IniciarProcesoPrueba.Refresh()

                    Thread.Sleep(10)

                    If IniciarProcesoPrueba.HasExited = True Then
                        EstaCerrandoReport = False
                    End If

                Loop

                If File.Exists(Application.StartupPath & "\cliente.ini") Then
                    ' Process.Start on a data file opens it with the program associated with .ini
                    ' files.
                    System.Diagnostics.Process.Start(Application.StartupPath & "\cliente.ini")
                End If
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Shared between the wait loop in Button8_Click and IniciarProcesoPrueba_Exited.
    ''' </summary>
    Dim EstaCerrandoReport As Boolean

    Private Sub IniciarProcesoPrueba_Exited(sender As Object, e As System.EventArgs)
        EstaCerrandoReport = False

    End Sub

    ''' <summary>
    ''' Requires a Yes to the warning and OK in frmFechas. The dialog's FechaDesde and FechaHasta
    ''' become the start and end dates.
    ''' </summary>
    Private Sub cmdIntegridad_Click(sender As System.Object, e As System.EventArgs) Handles cmdNumIntegridad.Click, cmdIntegridad.Click

        Dim str As String = "Se procederá a repara la base de datos. Esto debe hacerse por una Anaiegas" & vbNewLine & "¿Está seguro?"
        Dim Ret As MsgBoxResult
        Ret = MsgBox(str, vbYesNo, "RALTAZA")
        If Ret = MsgBoxResult.Yes Then

            Dim dialogoFechas As New frmFechas


            If dialogoFechas.ShowDialog = Windows.Forms.DialogResult.OK Then
                ComprbarIntegridad(dialogoFechas.FechaDesde, dialogoFechas.FechaHasta)
            End If

        End If

    End Sub

    ''' <summary>
    ''' For each invoice dated from _desde to _hasta with a number &gt;= 0, recomputes the tax from
    ''' its lines with RecalcularImpuestosDetalles, which also rewrites each line's tax. It then
    ''' compares truncated values with the stored ones and updates Facturacion where they differ.
    ''' factoresEstropeados counts updates, up to two per invoice, and only chooses the closing
    ''' label text.
    ''' </summary>
    Sub ComprbarIntegridad(_desde As Date, _hasta As Date)
        Label3.Text = "Comprobando Integridad"
        Label3.Refresh()
        Panel5.Visible = True
        Dim factoresEstropeados As Integer = 0
        Dim Ruta As String
        Ruta = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & Application.StartupPath & "\" & NombreBaseDatos & ".mdb;Persist Security Info=False;Jet OLEDB:Database Password=" & PwdCorrecta & ""
        Dim sqlupdate = New OleDb.OleDbCommand
        Dim _conexion As New OleDb.OleDbConnection(Ruta)
        Try
            _conexion.Open()
            If _conexion.State = ConnectionState.Open Then
                Me.pgbEliminando.Value = 0
                Dim _reader As OleDb.OleDbDataReader
                ' The column order here fixes the indices read below: 0 NumFacturacion, 1
                ' TotalIva, 2 TotalBase, 3 TotalImpacum, 4 FechaFacturacion.
                Dim sql As String = "select Facturacion.NumFacturacion,Facturacion.TotalIva,Facturacion.TotalBase, Facturacion.TotalImpacum, FechaFacturacion, Facturacion.IncluidoIVA from Facturacion where ((FechaFacturacion>=#" & _desde.ToString("MM/dd/yyyy") & "# and FechaFacturacion<=#" & _hasta.ToString("MM/dd/yyyy") & "#)"
                sql += " and facturacion.numfacturacion>=0) group by Facturacion.NumFacturacion,Facturacion.TotalIva,Facturacion.TotalImpacum,Facturacion.TotalBase, Facturacion.FechaFacturacion, Facturacion.IncluidoIVA"
                sql += " order by Facturacion.fechafacturacion"

                sqlupdate = New OleDb.OleDbCommand(sql, _conexion)

                _reader = sqlupdate.ExecuteReader()
                While _reader.Read()
                    Dim id As Long = _reader(0)
                    Dim totiva As Double = IIf(IsDBNull(_reader(1)), 0, _reader(1))
                    Dim totbase As Double = IIf(IsDBNull(_reader(2)), 0, _reader(2))
                    Dim TotAcumul As Double = IIf(IsDBNull(_reader(3)), 0, _reader(3))
                    Dim TotImpac As Double = IIf(IsDBNull(_reader(3)), 0, _reader(3))

                    ' Replaces the TotalIva just read with the sum of recomputed line taxes.
                    ' IncluidoIVA tells whether line bases already include tax.
                    totiva = RecalcularImpuestosDetalles(id, _reader("IncluidoIVA"))

                    ' Stored values are cut to three decimals before the exact equality tests,
                    ' e.g. 12.3459 compares as 12.345.
                    TotAcumul = TruncarATresDecimales(TotAcumul)
                    totbase = TruncarATresDecimales(totbase)
                    TotImpac = TruncarATresDecimales(TotImpac)

                    ' This is an exact Double comparison against a sum of four-decimal line
                    ' values. For example, a recomputed 12.3456 differs from a stored 12.345, so
                    ' the invoice is rewritten.
                    If Not (totiva = TotAcumul) Then
                        Dim NuevoTotalImpuesto As String = totiva
                        ' Converting to String uses the current culture. Swapping the separator
                        ' makes the number a valid literal inside the SQL text.
                        NuevoTotalImpuesto = NuevoTotalImpuesto.Replace(Raltaza.SeparadorDecimal, Raltaza.GlobalSeparadorInternacional)
                        Dim comandoUpdate As New OleDb.OleDbCommand("UPDATE Facturacion SET TotalIVA=" & NuevoTotalImpuesto & " WHERE NumFacturacion=" & id, _conexion)
                        comandoUpdate.ExecuteNonQuery()
                        comandoUpdate.Dispose()
                        factoresEstropeados += 1
                    End If

                    If Not (totbase = TotImpac) Then
                        Dim NuevoTotalImpuesto As String = totbase
                        NuevoTotalImpuesto = NuevoTotalImpuesto.Replace(Raltaza.SeparadorDecimal, Raltaza.GlobalSeparadorInternacional)
                        Dim comandoUpdate As New OleDb.OleDbCommand("UPDATE Facturacion SET TotalImpacum=" & NuevoTotalImpuesto & " WHERE NumFacturacion=" & id, _conexion)
                        comandoUpdate.ExecuteNonQuery()
                        comandoUpdate.Dispose()
                        factoresEstropeados += 1
                    End If

                    ' RecalcularImpuestosDetalles resets the bar to 0 on every call, so this step
                    ' mostly lifts it to 5. The wrap at 100 matters because Maximum keeps its
                    ' default of 100, and a Value beyond it throws.
                    Me.pgbEliminando.Value += 5

                    If pgbEliminando.Value = 100 Then
                        pgbEliminando.Value = 0
                    End If
                End While
                _reader.Close()
                sqlupdate.Dispose()
            End If
            _conexion.Close()
            _conexion.Dispose()
        Catch ex As Exception
            _conexion.Close()
            MsgBox(ex.Message)
        End Try

        pgbEliminando.Value = 100
        If factoresEstropeados > 0 Then
            Label3.Text = "Datos reparados correctamente"
        Else
            Label3.Text = "No ha sido necesario realizar ninguna reparación"
        End If
        Label3.Refresh()
    End Sub

    ''' <summary>
    ''' Recomputes the tax of every line of invoice numventa on its own connection, writes each
    ''' result to Lineas.ImpuestoLinea and returns their sum. RGrecargoequiv and dtoLinea are fixed
    ''' at 0, so base_i, base_r, importe and importeDto all come out as 0, and only baselinea,
    ''' ivalinea and dtolinea affect the result. An error closes the connection and is passed on
    ''' to the caller, so no partial sum is returned.
    ''' </summary>
    Function RecalcularImpuestosDetalles(numventa As Long, impuestoIncluido As Boolean) As Double
        Dim Total As Double = 0
        Dim base As Double
        Dim TotBase As Double
        Dim importe As Double
        Dim importeDto As Double
        Dim impuesto As Double
        Dim impuesto_i As Double
        Dim base_i As Double
        Dim base_r As Double
        Dim TipInt As Double

        Dim Ruta As String
        Ruta = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & Application.StartupPath & "\" & NombreBaseDatos & ".mdb;Persist Security Info=False;Jet OLEDB:Database Password=" & PwdCorrecta & ""
        Dim sqlupdate = New OleDb.OleDbCommand
        Dim _conexion As New OleDb.OleDbConnection(Ruta)
        Try
            _conexion.Open()
            If _conexion.State = ConnectionState.Open Then
                Me.pgbEliminando.Value = 0
                Dim _reader As OleDb.OleDbDataReader
                Dim sql As String = "select Lineas.numfactura, idlineas, baselinea, ivalinea, dtolinea, rglinea from Lineas where Lineas.numfactura=" & numventa
                sqlupdate = New OleDb.OleDbCommand(sql, _conexion)
                _reader = sqlupdate.ExecuteReader()
                While _reader.Read()
                    Dim Numfactura As Integer = IIf(IsDBNull(_reader("Numfactura")), 0, _reader("Numfactura"))
                    Dim Idlinea As Integer = IIf(IsDBNull(_reader("idlineas")), 0, _reader("idlineas"))
                    ' There is no DBNull check here. A null baselinea throws, and the Catch passes
                    ' the error on, so the caller stops instead of writing a partial Total.
                    base = _reader("baselinea")
                    Dim RGrecargoequiv As Integer = 0

                    base_i = base * (RGrecargoequiv / 100) 'calculamos el recargo equiv

                    ' With base_i at 0, TotBase is just dtolinea rounded to three decimals.
                    TotBase = Math.Round(base_i + IIf(IsDBNull(_reader("dtolinea")), 0, _reader("dtolinea")), 3)

                    Dim dtoLinea As Integer = 0

                    base_r = (base - TotBase) * (dtoLinea / 100) 'Descontamos el dtotal del total base

                    impuesto_i = Math.Round(base_r, 3)

                    ' Tax-included lines keep this value, which is the tax contained in base. The
                    ' four-decimal round below leaves a three-decimal value unchanged.
                    impuesto = TruncarATresDecimales(ObtenerValorImpuesto(impuestoIncluido, base, _reader("ivalinea")))

                    importe = impuesto * (RGrecargoequiv / 100) 'calculamos el recargo equiv
                    importeDto = impuesto * (dtoLinea / 100)

                    impuesto = Math.Round(impuesto - importe + importeDto, 4)

                    ' Otherwise the tax is recomputed on the base less any positive dtolinea
                    ' amount. Example: baselinea 100, dtolinea 10 and ivalinea 21 give TipInt 90
                    ' and a tax of 18.9.
                    If impuestoIncluido Then
                    Else
                        TipInt = base - base_i + base_r

                        Dim dtoImporte As Double = IIf(IsDBNull(_reader("dtolinea")), 0, _reader("dtolinea"))
                        If dtoImporte > 0 Then
                            TipInt = base - base_i + base_r - dtoImporte
                        End If
                        'calculamos el importe que viene concretamente del porcentaje del total del impuesto por cada lineas.
                        impuesto = TipInt * (_reader("ivalinea") / 100)
                        impuesto = Math.Round(impuesto, 4)
                    End If

                    Total += impuesto

                    Dim NuevoTotalImpuesto As String = impuesto
                    NuevoTotalImpuesto = NuevoTotalImpuesto.Replace(Raltaza.SeparadorDecimal, Raltaza.GlobalSeparadorInternacional)


                    ' Filters on invoice, line id and LineaProducto equal to the invoice number
                    ' read from the row. A line whose LineaProducto differs is still counted in
                    ' Total but is not updated.
                    Dim comandoUpdate As New OleDb.OleDbCommand("UPDATE Lineas SET ImpuestoLinea=" & NuevoTotalImpuesto & " WHERE lineas.numfactura=" & numventa & " and idlineas=" & Idlinea & " and LineaProducto=" & Numfactura, _conexion)
                    comandoUpdate.ExecuteNonQuery()
                    comandoUpdate.Dispose()

                End While
                _reader.Close()
                sqlupdate.Dispose()
            End If
            _conexion.Close()
            _conexion.Dispose()
        Catch ex As Exception
            _conexion.Close()
            Throw
        End Try

        Return Total
    End Function


    ''' <summary>
    ''' With tax included, returns the part of base that is tax, base minus base divided by one plus
    ''' the rate. Otherwise it returns base times the rate, e.g. base 50 at 20% gives 10. Either
    ''' result is truncated to three decimals.
    ''' </summary>
    Function ObtenerValorImpuesto(impuestoIncluido As Boolean, base As Double, tipoImpuesto As Double) As Double
        Dim total As Double = 0

        If impuestoIncluido Then
            total = base - (base / (1 + (tipoImpuesto / 100)))
        Else
            total = base * (tipoImpuesto / 100)
        End If
        total = TruncarATresDecimales(total)
        Return total
    End Function

    ''' <summary>
    ''' Cuts toward zero rather than rounding: 2.3459 becomes 2.345 and -2.3459 becomes -2.345.
    ''' </summary>
    Function TruncarATresDecimales(numero As Double) As Double
        Dim NumeroEnMilesimas As Double = numero * 1000
        NumeroEnMilesimas = Math.Truncate(NumeroEnMilesimas)
        Return NumeroEnMilesimas / 1000
    End Function

    ''' <summary>
    ''' Runs ComprobarAbonos only after a Yes. The warning says the change cannot be undone.
    ''' </summary>
    Private Sub Button10_Click(sender As System.Object, e As System.EventArgs) Handles Button11.Click, Button10.Click

        Dim str As String = "Para el control de infraccion al confirmar el pago de un" & vbNewLine & "levantamiento se almacena el ultimo abono del TPV en el abono " _
            & vbNewLine & "Se explican en levantamientos, como do TPV. Se pretende eliminar" _
            & vbNewLine & "los do TPV explicados antes del proceso de cobro con TPV real. Se recomienda " _
            & vbNewLine & "volver a contabilizar despues de ajustar el TPV real." _
            & vbNewLine & "El proceso NO es reversivle. ¿Está seguro que desea continuar con el proceso?"
        Dim Ret As MsgBoxResult
        Ret = MsgBox(str, vbYesNo, "RALTAZA")
        If Ret = MsgBoxResult.Yes Then
            ComprobarAbonos()
        End If

    End Sub

    ''' <summary>
    ''' Returns numabono from the first row the reader gives among abonos whose Descripcion starts
    ''' with "Entrada", since OLE DB uses % as the wildcard. Returns 0 when no row matches, or on
    ''' error after showing the message.
    ''' </summary>
    Function ObtenerNumAbonoTpv() As Long
        Dim Ruta As String

        Ruta = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & Application.StartupPath & "\" & NombreBaseDatos & ".mdb;Persist Security Info=False;Jet OLEDB:Database Password=" & PwdCorrecta & ""

        Dim sqlupdate = New OleDb.OleDbCommand

        Dim _reader As OleDb.OleDbDataReader
        Dim _Numabono As Long = 0

        Try
            Dim _conexion As New OleDb.OleDbConnection(Ruta)
            _conexion.Open()
            If _conexion.State = ConnectionState.Open Then

                sqlupdate = New OleDb.OleDbCommand("SELECT abonos.numabono FROM abonos Where [Abonos].[Descripcion] Like 'Entrada%' group by abonos.numabono", _conexion)

                _reader = sqlupdate.ExecuteReader()

                If _reader.Read Then
                    _Numabono = _reader("Numabono")
                End If
                _reader.Close()
                sqlupdate.Dispose()

                _conexion.Close()

            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Return _Numabono
    End Function

    ''' <summary>
    ''' Marks as deleted the abonos described "-1" whose NumAbonoTpv differs from
    ''' ObtenerNumAbonoTpv's number. Then, for each distinct pair read from Moviminetos joined to
    ''' LineasMovimientos with idabono = 1, it deletes the matching rows in LineasMovimientos,
    ''' RaltazaTarjetaAsientoContable and RaltazaLOG. No transaction is used, so an error part-way
    ''' keeps everything done before it.
    ''' </summary>
    Sub ComprobarAbonos()
        Label3.Text = "Comprobando Integridad"
        Label3.Refresh()
        Panel5.Visible = True

        Dim LineasEliminadas As Integer = 0

        Dim Ruta As String

        Ruta = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & Application.StartupPath & "\" & NombreBaseDatos & ".mdb;Persist Security Info=False;Jet OLEDB:Database Password=" & PwdCorrecta & ""

        Dim sqlupdate = New OleDb.OleDbCommand

        Try
            Dim _conexion As New OleDb.OleDbConnection(Ruta)
            _conexion.Open()
            If _conexion.State = ConnectionState.Open Then
                Dim _reader As OleDb.OleDbDataReader
                Dim DescripcionTpv As String = "-1"
                ' Opens its own connection. When it returns 0, every "-1" row with a non-zero
                ' NumAbonoTpv is marked.
                Dim NumAbonoTpv As Long = ObtenerNumAbonoTpv()
                Dim comman As New OleDb.OleDbCommand("Update Abonos Set Borrado='S' Where [Abonos].[NumAbonoTpv]<>" & NumAbonoTpv & " and Descripcion='" & DescripcionTpv & "'", _conexion)
                comman.ExecuteNonQuery()
                comman.Dispose()

                'Borramos las lineas de los que no estan borrados, pero que no son del TPV final
                Me.pgbEliminando.Value = 0

                Dim sql As String = "Select distinct Moviminetos.NumMovimiento,lineasMovimientos.numabono from  Moviminetos, lineasmovimientos where Moviminetos.NumMovimiento=LineasMovimientos.NumMovimiento and  Moviminetos.idabono=1 and lineasmovimientos.numabono<>0"
                sqlupdate = New OleDb.OleDbCommand(sql, _conexion)

                _reader = sqlupdate.ExecuteReader()
                While _reader.Read()
                    Dim idasiento As Long = _reader("NumMovimiento")
                    Dim Numabono As Long = _reader(1)

                    'Borramos las lineas que tiene el movimiento el NumAbono del TPV mario, y el movimineto NumAbono del TPV digital
                    'Borramos las lineas que tiene el movimiento el Numabono
                    Dim comandoBorrar As New OleDb.OleDbCommand("DELETE * FROM LineasMovimientos WHERE lineasmovimientos.Numabono=" & Numabono & " and lineasmovimientos.NumMovimiento=" & idasiento, _conexion)
                    comandoBorrar.ExecuteNonQuery()
                    comandoBorrar.Dispose()

                    ' Counts each DELETE issued, not each row removed, so every pair adds 3 even
                    ' when nothing matched. The count only picks the final label.
                    LineasEliminadas += 1

                    comandoBorrar = New OleDb.OleDbCommand("DELETE * FROM RaltazaTarjetaAsientoContable WHERE RaltazaTarjetaAsientoContable.idmovimiento=" & Numabono & " and RaltazaTarjetaAsientoContable.idasiento=" & idasiento, _conexion)
                    comandoBorrar.ExecuteNonQuery()
                    comandoBorrar.Dispose()

                    LineasEliminadas += 1

                    'eliminamos los log de auditoria
                    comandoBorrar = New OleDb.OleDbCommand("DELETE * FROM RaltazaLOG WHERE RaltazaLOG.Document=" & Numabono & " and RaltazaLOG.idOperacion=" & idasiento & "", _conexion)
                    comandoBorrar.ExecuteNonQuery()
                    comandoBorrar.Dispose()

                    LineasEliminadas += 1


                    ' Same wrap as in ComprbarIntegridad, keeping Value within the default maximum
                    ' of 100.
                    Me.pgbEliminando.Value += 5
                    If pgbEliminando.Value = 100 Then
                        pgbEliminando.Value = 0
                    End If

                End While
                _reader.Close()
                sqlupdate.Dispose()
            End If
            _conexion.Close()
            _conexion.Dispose()

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        pgbEliminando.Value = 100
        If LineasEliminadas > 0 Then
            Label3.Text = "Datos reparados correctamente"
        Else
            Label3.Text = "No ha sido necesario realizar ninguna reparación"
        End If
        Label3.Refresh()
    End Sub


End Class
