Imports System.Net

Namespace BraviZa.Tests

''' <summary>
''' The update check against an HttpListener on 127.0.0.1, and the download of the file
''' it names; the manual check's message boxes are read and closed by Ayudante.Mensajes.
''' </summary>
Public Class ActualizacionesTests
    Implements IDisposable

    ''' <summary>
    ''' The listener is started in the constructor and closed in Dispose. Servir answers every
    ''' request on its own thread until then, so each test can call the update functions
    ''' synchronously.
    ''' </summary>
    Private ReadOnly Servidor As New HttpListener
    Private ReadOnly Url As String
    ''' <summary>
    ''' Log holds two entries with the newest first. The first test expects the file name
    ''' dais_2.4.0.txt for CTE_VERSION, and VERSION_ACTUALIZADA_OK when the installed version is
    ''' already 2.4.0.
    ''' </summary>
    Private Log As String = "* Version: 2.4.0" & vbCrLf & "* File: dais_2.4.0.txt" & vbCrLf & "* Log:" & vbCrLf & "- New." & vbCrLf & vbCrLf &
                            "* Version: 2.3.0" & vbCrLf & "* File: dais_2.3.0.txt" & vbCrLf & "* Log:" & vbCrLf & "- Old." & vbCrLf

    Public Sub New()
        Url = "http://127.0.0.1:" & PuertoLibre() & "/"
        Servidor.Prefixes.Add(Url)
        Servidor.Start()
        Dim Hilo As New Threading.Thread(AddressOf Servir) With {.IsBackground = True}
        Hilo.Start()
    End Sub

    ''' <summary>
    ''' Binding to port 0 lets the system pick a free port, and stopping releases it. The number
    ''' then serves as this listener's prefix, or, left unused, as an address where nothing answers.
    ''' </summary>
    Private Shared Function PuertoLibre() As Integer
        Dim l As New Sockets.TcpListener(IPAddress.Loopback, 0)
        l.Start()
        Dim Puerto As Integer = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
        Return Puerto
    End Function

    Private Sub Servir()
        Try
            ' Closing the listener makes GetContext throw, and the empty Catch then ends the
            ' background thread quietly.
            While Servidor.IsListening
                Dim c As HttpListenerContext = Servidor.GetContext()
                Dim Texto As String = Nothing
                If c.Request.Url.AbsolutePath = "/dais.log" Then Texto = Log
                If c.Request.Url.AbsolutePath = "/dais_2.4.0.txt" Then Texto = "Version 2.4.0"
                Dim Datos As Byte() = Text.Encoding.UTF8.GetBytes(If(Texto, "not found"))
                ' Any path other than the two served gets 404 with a "not found" body.
                c.Response.StatusCode = If(Texto Is Nothing, 404, 200)
                c.Response.ContentLength64 = Datos.Length
                c.Response.OutputStream.Write(Datos, 0, Datos.Length)
                c.Response.Close()
            End While
        Catch ex As Exception
        End Try
    End Sub

    <Fact>
    Public Sub BuscarActualizaciones_Fichero_Actualizada_O_Error()
        Assert.Equal("dais_2.4.0.txt", BuscarActualizaciones(Url & "dais.log", CTE_VERSION, True))
        Assert.Equal("VERSION_ACTUALIZADA_OK", BuscarActualizaciones(Url & "dais.log", "2.4.0", True))
        ' A fresh unused port refuses the connection, which the automatic check reports as
        ' ERROR_CHANGELOG.
        Assert.Equal("ERROR_CHANGELOG", BuscarActualizaciones("http://127.0.0.1:" & PuertoLibre() & "/dais.log", CTE_VERSION, True))
        ' DOWNLOAD: the file is saved as served (under Mono through stubs/MyComputerNetwork.vb).
        Dim Destino As String = IO.Path.GetTempFileName()
        ' GetTempFileName has already created the destination, so overwrite must be True.
        Assert.True(DescargarFicheroWeb(Url & "dais_2.4.0.txt", Destino, True))
        Assert.Equal("Version 2.4.0", IO.File.ReadAllText(Destino))
    End Sub

    <Fact>
    Public Sub RevisionManual_SinConexion_O_SinActualizaciones()
        ' A server that cannot be reached is a connection error; one that answers 404 has no updates.
        Assert.Equal({"Unable to connect to the update server. Please check your Internet connection or the connection path and try again."},
                     Ayudante.Mensajes(Sub() BuscarActualizaciones("http://127.0.0.1:" & PuertoLibre() & "/dais.log", CTE_VERSION, False)))
        ' otro.log is answered with 404, which the manual check reports as no updates rather than
        ' as a connection error.
        Assert.Equal({"There are no updates available."}, Ayudante.Mensajes(Sub() BuscarActualizaciones(Url & "otro.log", CTE_VERSION, False)))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Servidor.Close()
    End Sub

End Class

End Namespace
