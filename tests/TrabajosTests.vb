' Runs each job of the main window the way a user would: the form is shown, a button is clicked
' and dialogs are answered through Responder. The outcome is then read back from the database
' files, the process list, the registry or the form's state. Launcher tests copy Ayudante.exe
' under the helper's name and clear DISPLAY with SinPantalla, so the started program ends by
' itself after two seconds. Ejecutandose reads /proc, so those checks need a Linux host.
Imports System.IO
Imports Xunit

''' <summary>
''' One test for each job of the main window, through Form1 as the program runs it.
''' </summary>
Public Class TrabajosTests
    Inherits PruebaForm1

    ''' <summary>
    ''' OnCreateMainForm is Protected, so this subclass exposes it to return the main window the
    ''' application framework would open.
    ''' </summary>
    Friend Class Arranque
        Inherits Otros.My.MyApplication

        Function Principal() As Form
            ' Sets MainForm to Form1's default instance, which the caller's Using then disposes.
            OnCreateMainForm()
            Return MainForm
        End Function
    End Class

    <Fact>
    Public Sub ArrancaConForm1ComoVentanaPrincipal()
        Using principal As Otros.Form1 = New Arranque().Principal()
            principal.Show()
            Assert.True(principal.BotonAyuda1.Visible)
            Assert.NotNull(principal.Button1.Image)
            Assert.NotNull(principal.cmd_Salir.Image)
        End Using
    End Sub

    <Theory>
    <InlineData("BDCliente01.mdb", "Activado", True, False)>
    <InlineData("BDCliente01.mdb", "Desactivado", False, False)>
    <InlineData("BDCliente02.mdb", "Activado", False, True)>
    Public Sub CargaEncuentraLaBaseYMuestraSusBotones(fichero As String, configURA As String, ticketbai As Boolean, integridad As Boolean)
        CrearBase(fichero)
        ' Every configuration row gets the same ConfigURA value. Button11 is expected only for
        ' BDCliente01 with "Activado", and cmdIntegridad only for BDCliente02.
        Ejecutar(fichero, "UPDATE RaltazaConfigAmpliacion SET ConfigURA='" & configURA & "'")
        Formulario.Show()
        Assert.Equal(Path.GetFileNameWithoutExtension(fichero), Campo("NombreBaseDatos"))
        Assert.Equal(ticketbai, Formulario.Button11.Visible)
        Assert.Equal(integridad, Formulario.cmdIntegridad.Visible)
    End Sub

    <Fact>
    Public Sub ComprimirDejaLaBaseCompactadaYUnaCopiaFechada()
        CrearBase("BDCliente01.mdb")
        ' A second database copied to _log.ldb. The compaction is expected to cover it too,
        ' keeping its rows and leaving a dated copy.
        File.Copy(Path.Combine(Carpeta, "BDCliente01.mdb"), Path.Combine(Carpeta, "_log.ldb"))
        Formulario.Show()
        ' Day and month go in without leading zeros, joined by "Copia".
        Dim fecha As String = Date.Now.Day & "Copia" & Date.Now.Month & "Copia" & Date.Now.Year & ".mdb"
        Assert.Equal({"Proceso de compactación finalizado correctamente"}, Responder(AddressOf Formulario.btnCompactar.PerformClick, "OK"))
        Assert.Equal("3", Consultar("BDCliente01.mdb", "SELECT count(*) FROM Facturacion"))
        Assert.Equal("3", Consultar("BDCliente01Copia" & fecha, "SELECT count(*) FROM Facturacion"))
        ' The intermediate _temp file must be gone once the compacted file has replaced the
        ' original.
        Assert.False(File.Exists(Path.Combine(Carpeta, "BDCliente01_temp.mdb")))
        Assert.Equal("3", Consultar("_log.ldb", "SELECT count(*) FROM Facturacion"))
        Assert.True(File.Exists(Path.Combine(Carpeta, "_log" & fecha)))
    End Sub

    <Theory>
    <InlineData("BDCliente01.mdb", "Historificacion", "cabeceras")>
    <InlineData("BDCliente02.mdb", "lineas", "cabeceraslineas")>
    Public Sub BorrarFacturacionesQuitaLasDeMasDe60Dias(fichero As String, vaciada As String, intacta As String)
        CrearBase(fichero)
        Formulario.Show()
        ' "Yes" answers the confirmation and "OK" the closing message.
        Responder(AddressOf Formulario.btnLimpiarTemporales.PerformClick, "Yes", "OK")
        Assert.Equal("2,3", Consultar(fichero, "SELECT NumFacturacion FROM Facturacion"))
        ' BDCliente01 empties Historificacion and keeps cabeceras, while BDCliente02 empties
        ' lineas and keeps cabeceraslineas. In both, invoice 1 is removed and the send queue
        ' emptied.
        Assert.Equal("0", Consultar(fichero, "SELECT count(*) FROM " & vaciada))
        Assert.Equal("2", Consultar(fichero, "SELECT count(*) FROM " & intacta))
        Assert.Equal("0", Consultar(fichero, "SELECT count(*) FROM RaltazaEnvioFactura"))
    End Sub

    <Theory>
    <InlineData("cmdRecuperarBD", "RecuperarBD.exe")>
    <InlineData("cmdInstalarReport", "Reporting.exe")>
    <InlineData("cmdInstalarMotor", "AccessDatabaseEngine_X64.exe")>
    Public Sub LanzadorArrancaSuProgramaYCierra(boton As String, programa As String)
        Formulario.Show()
        Dim lanzador As Button = Formulario.Controls.Find(boton, True).Single()
        ' Without the helper file, the click only warns and the form stays open.
        Assert.Equal({"No existe el fichero"}, Responder(AddressOf lanzador.PerformClick, "OK"))
        Assert.True(Formulario.Visible)
        File.Copy(Path.Combine(Carpeta, "Ayudante.exe"), Path.Combine(Carpeta, programa))
        ' Once the file exists, the click starts it and closes Form1.
        SinPantalla(AddressOf lanzador.PerformClick)
        Assert.True(Formulario.IsDisposed)
        Assert.True(Ejecutandose(programa))
    End Sub

    <Theory>
    <InlineData(True, 2, 2)>
    <InlineData(True, Nothing, 0)>
    <InlineData(False, Nothing, -1)>
    Public Sub ComprobarEscaladoLeeLaEscalaGuardada(conVersion As Boolean, escala As Object, esperada As Integer)
        ' Registry keys go under a version name of the test's own. The Finally block removes them
        ' with throwOnMissingSubKey False, so cleanup also works when they were never created.
        Const Version As String = "PruebaOtros"
        Try
            If conVersion Then
                Microsoft.Win32.Registry.LocalMachine.CreateSubKey("SOFTWARE\Classes\Local Settings\MrtCache\" & Version).Dispose()
                Using clave = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("SOFTWARE\RALTAZA\" & Version)
                    If escala IsNot Nothing Then clave.SetValue("escala", escala, Microsoft.Win32.RegistryValueKind.DWord)
                End Using
            End If
            ' A stored escala of 2 gives 2, the key with no value gives 0, and no keys at all give
            ' −1.
            Assert.Equal(esperada, Formulario.ObtenerEscala())
        Finally
            Microsoft.Win32.Registry.LocalMachine.DeleteSubKeyTree("SOFTWARE\Classes\Local Settings\MrtCache\" & Version, False)
            Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("SOFTWARE\RALTAZA\" & Version, False)
        End Try
    End Sub

    <Fact>
    Public Sub RepararAbonosTpvEsperaAQueTermineReporting()
        ' Reporting.exe is a copy of Ayudante.exe, which without a display sleeps two seconds and
        ' ends. cliente.ini is an empty file.
        File.Copy(Path.Combine(Carpeta, "Ayudante.exe"), Path.Combine(Carpeta, "Reporting.exe"))
        File.WriteAllText(Path.Combine(Carpeta, "cliente.ini"), "")
        Formulario.Show()
        Dim reloj = Stopwatch.StartNew()
        SinPantalla(AddressOf Formulario.Button9.PerformClick)
        ' The click must block until Reporting ends, at least 1.5 s, below Ayudante's two-second
        ' sleep. Afterwards Reporting is no longer running and Form1 stays open.
        Assert.True(reloj.ElapsedMilliseconds >= 1500)
        Assert.False(Ejecutandose("Reporting.exe"))
        Assert.True(Formulario.Visible)
    End Sub

    <Fact>
    Public Sub RepararImpuestosRecalculaLasFacturasDelDia()
        CrearBase("BDCliente43.mdb")
        ' date('now','localtime') writes today as yyyy-MM-dd. Both frmFechas pickers start on
        ' today, so the default range covers only invoice 2.
        Ejecutar("BDCliente43.mdb", "UPDATE Facturacion SET FechaFacturacion=date('now', 'localtime') WHERE NumFacturacion=2")
        Formulario.Show()
        ' "Yes" confirms, "Aceptar" closes frmFechas with today as both ends, and "OK" answers the
        ' one expected message.
        Assert.Single(Responder(AddressOf Formulario.cmdIntegridad.PerformClick, "Yes", "Aceptar", "OK"))
        Assert.Equal("18.9,42,0", Consultar("BDCliente43.mdb", "SELECT ImpuestoLinea FROM lineas"))
        ' Replace drops the ".0" that whole Doubles get as text, so 42.0-200.0 reads 42-200.
        Assert.Equal("18.9-100,42-200,0-121", Consultar("BDCliente43.mdb", "SELECT TotalIva || '-' || TotalImpacum FROM Facturacion").Replace(".0", ""))
        Assert.Equal("Datos reparados correctamente", Formulario.Label3.Text)
    End Sub

    <Fact>
    Public Sub BorrarDatosTicketbaiQuitaLosMovimientosConTarjeta()
        CrearBase("BDCliente01.mdb")
        Formulario.Show()
        Assert.Empty(Responder(AddressOf Formulario.ComprobarAbonos, "OK"))
        ' Only the second credit note is marked, and only the rows listed below remain in the
        ' movement, card-entry and log tables.
        Assert.Equal("N,S,N", Consultar("BDCliente01.mdb", "SELECT Borrado FROM abonos"))
        Assert.Equal("10-0,11-3", Consultar("BDCliente01.mdb", "SELECT NumMovimiento || '-' || numabono FROM LineasMovimientos"))
        Assert.Equal("3", Consultar("BDCliente01.mdb", "SELECT idmovimiento FROM RaltazaTarjetaAsientoContable"))
        Assert.Equal("3", Consultar("BDCliente01.mdb", "SELECT Document FROM RaltazaLOG"))
        Assert.Equal("Datos reparados correctamente", Formulario.Label3.Text)
    End Sub

    <Fact>
    Public Sub SalirCierraElPrograma()
        Formulario.Show()
        Formulario.cmd_Salir.PerformClick()
        Assert.True(Formulario.IsDisposed)
    End Sub

    <Fact>
    Public Sub AyudaAbreSuDireccion()
        Formulario.Show()
        ' Process.Start on this path runs Ayudante.exe, so a running process shows the click
        ' handed WebAyuda to the system.
        Formulario.BotonAyuda1.WebAyuda = Path.Combine(Carpeta, "Ayudante.exe")
        SinPantalla(AddressOf Formulario.BotonAyuda1.PerformClick)
        Assert.True(Ejecutandose("Ayudante.exe"))
    End Sub

End Class
