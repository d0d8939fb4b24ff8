' Checks Form1's tax arithmetic, database choice, tax repair, send queue and credit-note rules one
' case at a time. Each test builds its own sample database beside the program through the base
' class. It then calls ObtenerNombreBD or shows the form so Form1 knows which file to use, drives
' one Form1 member directly, and reads the tables back with plain SQL. Responder answers the
' message boxes, and the texts it returns let a test assert how many warnings appeared.
Imports Xunit

''' <summary>
''' The rules, branches and error paths the jobs rest on.
''' </summary>
Public Class ReglasTests
    Inherits PruebaForm1

    <Fact>
    Public Sub ImpuestoYTruncadoATresDecimales()
        ' The expected values fit a tax taken out of a price that includes it, 121 − 121/1.21 =
        ' 21, and one added on top otherwise, 50 × 20% = 10.
        Assert.Equal(21.0, Formulario.ObtenerValorImpuesto(True, 121, 21))
        Assert.Equal(10.0, Formulario.ObtenerValorImpuesto(False, 50, 20))
        ' 100 − 100/1.21 = 17.3553…, cut after three decimals.
        Assert.Equal(17.355, Formulario.ObtenerValorImpuesto(True, 100, 21))
        Assert.Equal(2.345, Formulario.TruncarATresDecimales(2.3459))
        ' Truncation goes toward zero, since flooring would give −2.346.
        Assert.Equal(-2.345, Formulario.TruncarATresDecimales(-2.3459))
    End Sub

    <Theory>
    <InlineData(False, 18.9)>
    <InlineData(True, 17.355)>
    Public Sub RecalculaLasLineasConYSinImpuestoIncluido(incluido As Boolean, esperado As Double)
        CrearBase("BDCliente01.mdb")
        Formulario.ObtenerNombreBD()
        ' Doubles are compared to six decimals. The same line of invoice 1 yields 18.9 or 17.355
        ' depending on whether tax is included, and the stored ImpuestoLinea must match the
        ' returned value.
        Assert.Equal(esperado, Formulario.RecalcularImpuestosDetalles(1, incluido), 6)
        Assert.Equal(esperado, CDbl(Consultar("BDCliente01.mdb", "SELECT ImpuestoLinea FROM lineas WHERE numfactura=1")), 6)
    End Sub

    <Theory>
    <InlineData("BDCliente36.mdb", "<DB_PASSWORD_1>", False)>
    <InlineData("BDCliente37.mdb", "<DB_PASSWORD_2>", False)>
    <InlineData("BDCliente43.mdb", "<DB_PASSWORD_3>", True)>
    Public Sub LaPrimeraBaseDaSuContrasenaPorRango(fichero As String, contrasena As String, integridad As Boolean)
        IO.File.WriteAllText(IO.Path.Combine(Carpeta, fichero), "")
        ' With BDCliente51 beside it, the test expects the lower-numbered file to be chosen, and
        ' its password and the cmdNumIntegridad flag to follow that number's range.
        IO.File.WriteAllText(IO.Path.Combine(Carpeta, "BDCliente51.mdb"), "")
        Formulario.Show()
        Assert.Equal(IO.Path.GetFileNameWithoutExtension(fichero), Campo("NombreBaseDatos"))
        Assert.Equal(contrasena, Campo("PwdCorrecta"))
        Assert.Equal(integridad, Formulario.cmdNumIntegridad.Visible)
    End Sub

    <Theory>
    <InlineData("2026-03-14", "2026-03-20", "18.9,42,0", "Datos reparados correctamente")>
    <InlineData("2026-03-05", "2026-03-20", "18.9,42,0", "Datos reparados correctamente")>
    <InlineData("2026-03-21", "2026-03-24", "18.9,0,0", "No ha sido necesario realizar ninguna reparación")>
    Public Sub RepararImpuestosTomaLasFacturasDelRango(desde As String, hasta As String, totalesIva As String, etiqueta As String)
        CrearBase("BDCliente01.mdb")
        ' Invoices 1, 2 and 3 get the 13th, 20th and 25th as yyyy-MM-dd text, the form #date#
        ' literals are turned into. A range from the 14th covers only invoice 2. One from the 5th
        ' also covers invoice 1, whose total is already 18.9. The 21st to 24th covers none, which
        ' gives the "no repair needed" label.
        Ejecutar("BDCliente01.mdb", "UPDATE Facturacion SET FechaFacturacion=CASE NumFacturacion WHEN 1 THEN '2026-03-13' WHEN 2 THEN '2026-03-20' ELSE '2026-03-25' END")
        Formulario.ObtenerNombreBD()
        ' Empty means no message box opened.
        Assert.Empty(Responder(Sub() Formulario.ComprbarIntegridad(Date.Parse(desde), Date.Parse(hasta)), "OK"))
        Assert.Equal(totalesIva, Consultar("BDCliente01.mdb", "SELECT TotalIva FROM Facturacion"))
        Assert.Equal(etiqueta, Formulario.Label3.Text)
    End Sub

    <Fact>
    Public Sub RepararImpuestosConUnaBaseVaciaAvisaYNoEscribeUnTotalParcial()
        CrearBase("BDCliente01.mdb")
        ' Adds a line for invoice 2 with NULL in its third column. The test expects exactly one
        ' warning and every TotalIva left as it was.
        Ejecutar("BDCliente01.mdb", "INSERT INTO lineas VALUES (2, 2, NULL, 21, 0, 0, 0, 2)")
        Formulario.ObtenerNombreBD()
        Assert.Single(Responder(Sub() Formulario.ComprbarIntegridad(Date.Today.AddDays(-10), Date.Today), "OK"))
        Assert.Equal("18.9,0,0", Consultar("BDCliente01.mdb", "SELECT TotalIva FROM Facturacion"))
    End Sub

    <Theory>
    <InlineData("UPDATE RaltazaConfigAmpliacion SET NombreCertificado='Cert'", "1,2")>
    <InlineData("UPDATE RaltazaConfigAmpliacion SET NombreCertificado='Cert'; INSERT INTO RaltazaConfigTicketBAI VALUES (NULL, NULL)", "")>
    Public Sub LaColaDeEnvioSeVaciaSoloSinCertificado(configuracion As String, cola As String)
        CrearBase("BDCliente01.mdb")
        Ejecutar("BDCliente01.mdb", configuracion)
        Formulario.ObtenerNombreBD()
        Using conexion = Conectar("BDCliente01.mdb")
            Formulario.BorrarFacturacione(conexion)
        End Using
        ' With only a certificate name the queue keeps invoices 1 and 2. Once a TicketBAI
        ' configuration row exists, it is emptied.
        Assert.Equal(cola, Consultar("BDCliente01.mdb", "SELECT NumFacturacion FROM RaltazaEnvioFactura"))
    End Sub

    <Fact>
    Public Sub SinAbonoDeEntradaSeMarcanTodosLosDelTpv()
        CrearBase("BDCliente01.mdb")
        ' Renaming credit note 1 to 'Salida' turns the third Borrado from N, as in the unchanged
        ' sample, into S.
        Ejecutar("BDCliente01.mdb", "UPDATE abonos SET Descripcion='Salida' WHERE numabono=1")
        Formulario.ObtenerNombreBD()
        Assert.Empty(Responder(AddressOf Formulario.ComprobarAbonos, "OK"))
        Assert.Equal("N,S,S", Consultar("BDCliente01.mdb", "SELECT Borrado FROM abonos"))
    End Sub

    <Theory>
    <InlineData("btnCompactar")>
    <InlineData("btnLimpiarTemporales")>
    Public Sub SinBaseDeDatosAvisaYNoHaceNada(boton As String)
        Formulario.Show()
        ' Find searches nested containers, and Single fails unless exactly one control has that
        ' name.
        Dim accion As Button = Formulario.Controls.Find(boton, True).Single()
        Assert.Equal({"La aplicación no se encuentra en la carpeta BDxxxxx"}, Responder(AddressOf accion.PerformClick, "OK"))
        ' No .mdb may appear, so neither button creates a file when no database is found.
        Assert.Empty(IO.Directory.GetFiles(Carpeta, "*.mdb"))
    End Sub

End Class
