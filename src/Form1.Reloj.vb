Imports System.Net
Imports System.Net.Sockets

Namespace BraviZa
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Consulta SNTP: una petición de cliente de 48 bytes por UDP y la marca de tiempo de
    ''' transmisión de la respuesta. Sin respuesta devuelve la hora UTC del reloj local.
    ''' </summary>
    Friend Function ConsultarHoraSNTP(Servidor As String, Optional Puerto As Integer = 123, Optional TimeoutMs As Integer = 2000) As Date
        Try
            Dim Peticion(47) As Byte
            ' LI 0, versión 3, modo 3 (cliente).
            Peticion(0) = &H1B
            Using Cliente As New UdpClient()
                Cliente.Client.ReceiveTimeout = TimeoutMs
                Cliente.Connect(Servidor, Puerto)
                Cliente.Send(Peticion, Peticion.Length)
                Dim Remoto As New IPEndPoint(IPAddress.Any, 0)
                Dim Respuesta() As Byte = Cliente.Receive(Remoto)
                ' Marca de transmisión: segundos y fracción desde 1900, en los bytes 40 a 47.
                Dim Segundos As ULong = 0, Fraccion As ULong = 0
                For i As Integer = 0 To 3
                    Segundos = (Segundos << 8) Or Respuesta(40 + i)
                    Fraccion = (Fraccion << 8) Or Respuesta(44 + i)
                Next
                Return New Date(1900, 1, 1, 0, 0, 0, DateTimeKind.Utc).AddSeconds(Segundos).AddMilliseconds(Fraccion * 1000.0 / 4294967296.0)
            End Using
        Catch ex As Exception
            Return Now.ToUniversalTime
        End Try
    End Function

    ''' <summary>
    ''' Sincroniza el reloj con ServidorNTP en segundo plano.
    ''' </summary>
    Private Sub Sincronizar_Reloj()
        MomentoSincronizacion = Now
        HoraUTCServidor = MomentoSincronizacion.ToUniversalTime
        Dim Hilo As New Threading.Thread(Sub()
                                             Dim Hora As Date = ConsultarHoraSNTP(ServidorNTP)
                                             Dim Momento As Date = Now
                                             HoraUTCServidor = Hora
                                             MomentoSincronizacion = Momento
                                         End Sub)
        Hilo.IsBackground = True
        Hilo.Start()
    End Sub

    ''' <summary>
    ''' Hora UTC actual: la del servidor más el tiempo pasado desde la sincronización.
    ''' </summary>
    Private Function HoraUTCActual() As Date
        If MomentoSincronizacion = Nothing Then Return Now.ToUniversalTime
        Return HoraUTCServidor.Add(Now - MomentoSincronizacion)
    End Function

    Private Sub timerUTC_Tick(sender As Object, e As EventArgs) Handles timerUTC.Tick
        Try
            If MomentoSincronizacion = Nothing OrElse Now >= MomentoSincronizacion.AddMinutes(IntervaloSincronizacion) Then
                Sincronizar_Reloj()
            End If
            lblClock.Text = Format(HoraUTCActual(), "HH:mm:ss") & " UTC"
        Catch ex As Exception
        End Try
    End Sub

End Class
End Namespace
