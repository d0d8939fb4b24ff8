Imports System.IO
Imports Xunit

<Assembly: CollectionBehavior(CollectionBehavior.CollectionPerAssembly)>

''' <summary>
''' Base of the tests: every file they make lies beside the test program, where Form1 looks for
''' its database and helpers (Application.StartupPath), and is removed before and after each test.
''' </summary>
Public MustInherit Class PruebaForm1
    Implements IDisposable

    Protected ReadOnly Carpeta As String = Application.StartupPath
    Protected ReadOnly Formulario As New Otros.Form1

    Protected Sub New()
        Limpiar()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Formulario.Dispose()
        Limpiar()
    End Sub

    Private Sub Limpiar()
        For Each patron As String In {"BDCliente*.mdb", "_*.ldb", "_log*.mdb", "RecuperarBD.exe", "Reporting.exe", "AccessDatabaseEngine_X64.exe", "cliente.ini"}
            For Each fichero As String In Directory.GetFiles(Carpeta, patron)
                File.Delete(fichero)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Makes the sample database under the given name beside the program.
    ''' </summary>
    Protected Sub CrearBase(nombre As String)
        File.WriteAllBytes(Path.Combine(Carpeta, nombre), New Byte() {})
        Ejecutar(nombre, File.ReadAllText(Path.Combine(Carpeta, "BDCliente01.sql")))
    End Sub

    Protected Function Conectar(nombre As String) As OleDb.OleDbConnection
        Dim conexion As New OleDb.OleDbConnection("Data Source=" & Path.Combine(Carpeta, nombre))
        conexion.Open()
        Return conexion
    End Function

    Protected Sub Ejecutar(nombre As String, sql As String)
        Using conexion = Conectar(nombre)
            Dim comando As New OleDb.OleDbCommand(sql, conexion)
            comando.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' The first column of a query's rows, joined by ",".
    ''' </summary>
    Protected Function Consultar(nombre As String, sql As String) As String
        Dim valores As New List(Of String)
        Using conexion = Conectar(nombre)
            Dim lector = New OleDb.OleDbCommand(sql, conexion).ExecuteReader()
            While lector.Read()
                valores.Add(Convert.ToString(lector(0), Globalization.CultureInfo.InvariantCulture))
            End While
        End Using
        Return String.Join(",", valores)
    End Function

    ''' <summary>
    ''' Runs accion and answers each modal dialog it opens by clicking its button whose text is one
    ''' of respuestas. Returns the texts of the message boxes answered.
    ''' </summary>
    Protected Function Responder(accion As Action, ParamArray respuestas() As String) As List(Of String)
        Dim textos As New List(Of String)
        Dim reloj As New Timer With {.Interval = 100}
        AddHandler reloj.Tick, Sub()
                                   For Each dialogo As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f.Modal).ToList()
                                       Dim texto = dialogo.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                                       If texto IsNot Nothing Then textos.Add(texto.GetValue(dialogo))
                                       dialogo.Controls.OfType(Of Button).First(Function(b) respuestas.Contains(b.Text)).PerformClick()
                                   Next
                               End Sub
        reloj.Start()
        Try
            accion()
        Finally
            reloj.Dispose()
        End Try
        Return textos
    End Function

    ''' <summary>
    ''' Whether a running process was started from a file of that name.
    ''' </summary>
    Protected Shared Function Ejecutandose(nombre As String) As Boolean
        For Each proceso As String In Directory.GetDirectories("/proc")
            Try
                If File.ReadAllText(proceso & "/cmdline").Contains(nombre) Then Return True
            Catch ex As Exception
            End Try
        Next
        Return False
    End Function

    ''' <summary>
    ''' Runs accion with no display for the programs it starts, so that the helper stand-in ends
    ''' by itself.
    ''' </summary>
    Protected Shared Sub SinPantalla(accion As Action)
        Dim pantalla As String = Environment.GetEnvironmentVariable("DISPLAY")
        Environment.SetEnvironmentVariable("DISPLAY", Nothing)
        Try
            accion()
        Finally
            Environment.SetEnvironmentVariable("DISPLAY", pantalla)
        End Try
    End Sub

    Protected Function Campo(nombre As String) As Object
        Return GetType(Otros.Form1).GetField(nombre, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Formulario)
    End Function

End Class
