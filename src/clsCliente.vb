' Wraps one outgoing TCP connection that delivers received bytes through events. Conectar builds a
' fresh TcpClient, connects it through ConectarConTimeout, keeps its stream in Stm and then starts
' a background thread running LeerSocket. The send methods and the reader thread share that one
' stream. LeerSocket raises DatosRecibidos for each chunk it reads and raises ConexionTerminada
' once its loop ends. Desconectar closes Stm, after which the reader's next Read fails and the
' loop ends.
Imports System.IO
Imports System.Net.Sockets
Imports System.Threading


Namespace BraviZa
Public Class clsCliente
    Private WithEvents tcpClnt As New TcpClient
    Private Stm As Stream
    Private m_IPDelHost As String
    ''' <summary>
    ''' Kept as text but converted to Integer when passed at the connect call; a non-numeric value
    ''' throws there and Conectar's Catch returns its message.
    ''' </summary>
    Private m_PuertoDelHost As String
    Private m_EstoyConectado As Boolean
    ''' <summary>
    ''' Milliseconds, because it is assigned to SendTimeout.
    ''' </summary>
    Private m_TimeoutComunicaciones As Integer = 300
    Private m_Nombre As String = ""

    Public Event ConexionTerminada()
    Public Event DatosRecibidos(datos() As Byte)
    Public Event ConexionRealizada()

    Public Property Nombre As String
        Get
            Return m_Nombre
        End Get
        Set(value As String)
            m_Nombre = value
        End Set
    End Property
    Public Property IPDelHost() As String
        Get
            IPDelHost = m_IPDelHost
        End Get
        Set(ByVal Valor As String)
            m_IPDelHost = Valor
        End Set
    End Property

    Public Property PuertoDelHost() As String
        Get
            PuertoDelHost = m_PuertoDelHost
        End Get
        Set(ByVal Valor As String)
            m_PuertoDelHost = Valor
        End Set
    End Property

    Public Property TimeoutComunicaciones As Integer
        Get
            Return m_TimeoutComunicaciones
        End Get
        Set(ByVal Valor As Integer)
            Me.m_TimeoutComunicaciones = Valor
        End Set
    End Property

    Public ReadOnly Property EstoyConectado() As Boolean
        Get
            EstoyConectado = m_EstoyConectado
        End Get
    End Property


    Public Function Conectar(ByRef Mensaje As String) As Boolean
        ' Crear el hilo de comunicaciones
        Try

            'Añadir TimeOut, ya que sin el están de momento varios días en hacerlo.
            tcpClnt = New TcpClient()
            tcpClnt.SendTimeout = m_TimeoutComunicaciones

            Dim msg As String = ""

            ' Waits up to 3000 ms. tcpClnt is passed ByRef, so it becomes Nothing whenever the
            ' connection fails.
            If ConectarConTimeout(Trim(IPDelHost), PuertoDelHost, 3000, tcpClnt, msg) Then

                Stm = tcpClnt.GetStream()
                ' Raised before the flag below is set, so handlers of this event still read
                ' EstoyConectado as False.
                RaiseEvent ConexionRealizada()

                Dim Cliente_Thread As New Thread(AddressOf LeerSocket)
                Cliente_Thread.Name = m_Nombre
                Cliente_Thread.SetApartmentState(ApartmentState.STA)
                Cliente_Thread.Start()

                m_EstoyConectado = True

                Conectar = True
            Else
                ' The failure text is followed by a blank line and the local time.
                Mensaje = msg & vbCrLf & vbCrLf & Now.ToString
                m_EstoyConectado = False
                Conectar = False
            End If
        Catch ex As Exception
            Mensaje = ex.Message
            m_EstoyConectado = False
            Conectar = False
        End Try

    End Function


    Private Function ConectarConTimeout(ip As String, puerto As Integer, timeoutMs As Integer, ByRef cliente As TcpClient, ByRef mensaje As String) As Boolean
        ' The client that Conectar prepared, with its send timeout, is the one that connects.
        If cliente Is Nothing Then cliente = New TcpClient()

        Try
            ' Starts connecting without blocking, so the WaitOne below can stop waiting at
            ' timeoutMs.
            Dim resultadoAsync = cliente.BeginConnect(ip, puerto, Nothing, Nothing)

            Dim conectado = resultadoAsync.AsyncWaitHandle.WaitOne(timeoutMs, False)

            If conectado Then
                Try

                    ' EndConnect throws the real connect error, for example a refused connection,
                    ' even after the wait handle has been signalled.
                    cliente.EndConnect(resultadoAsync)

                    mensaje = "Conexión Ok."

                    Return True
                Catch exEndConnect As Exception

                    mensaje = exEndConnect.Message

                    cliente.Close()
                    cliente = Nothing
                    Return False
                End Try

            Else

                ' For 3000 ms this reads "TimeOut (3 seg)".
                mensaje = "TimeOut (" & (timeoutMs / 1000) & " seg)"

                cliente.Close()
                cliente = Nothing
                Return False
            End If

        Catch ex As Exception

            mensaje = ex.Message
            cliente.Close()
            cliente = Nothing
            Return False
        End Try
    End Function

    Public Sub EnviarDatos(ByVal Datos As String)
        Dim byt As Byte()
        ' ASCII encoding turns any non-ASCII character into '?'.
        byt = System.Text.Encoding.ASCII.GetBytes(Datos)
        ' This overload has no Try, so write errors reach the caller. The byte overload returns
        ' False instead.
        If Not (Stm Is Nothing) Then
            Stm.Write(byt, 0, byt.Length)
        End If
    End Sub


    Public Function EnviarDatos(ByVal Datos As Byte()) As Boolean
        Try
            If Not (Stm Is Nothing) Then
                Stm.Write(Datos, 0, Datos.Length)
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function


    Public Function Desconectar() As Boolean
        Try
            ' Before any connection Stm is Nothing, and the exception is caught and returns False.
            ' The TcpClient is not closed here.
            Stm.Close()
            Stm.Dispose()
            m_EstoyConectado = False
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Sub Conexion_Cortada_By_Destino()

    End Sub

    ' El thread lee elementos del socket
    Private Sub LeerSocket()

        Dim InB() As Byte
        Dim Leidos As Integer = 0
        Dim ContLoop As Integer = 0

        Do
            Try
                'Comprobar cuando se cierra el socket en el extremo contrario:

                ReDim InB(2048)
                ' ReDim InB(2048) gives 2049 bytes. Read returns 0 when the stream has ended, and
                ' ReDim Preserve to -1 then leaves an empty array.
                Leidos = Stm.Read(InB, 0, InB.Length)
                ReDim Preserve InB(Leidos - 1)

                ' Checked after the read, so a chunk read in the same pass where Connected turns
                ' False is not raised.
                If tcpClnt.Connected = False Then
                    'El socket esta siendo leido de un extremo, pero el otro extremo se ha cortado
                    Exit Do
                End If

                ' Writes every read as hex pairs, for example "0A-1B".
                Console.WriteLine(BitConverter.ToString(InB))
                If Leidos > 0 Then
                    'Se ha recibido un trozo
                    RaiseEvent DatosRecibidos(InB)
                Else
                    'No se lee nada desde hace 1000 iteraciones => Salimos
                    ContLoop = ContLoop + 1
                    ' ContLoop is never reset, so this counts 1000 empty reads in total, not 1000
                    ' in a row.
                    If ContLoop = 1000 Then
                        Exit Do
                    End If
                End If
            Catch ex As Exception
                ' Any read failure, including one caused by Desconectar closing the stream, ends
                ' the loop.
                Exit Do
            End Try
        Loop

        ' Raised on the reader thread. It does not clear m_EstoyConectado.
        RaiseEvent ConexionTerminada()

    End Sub

End Class
End Namespace
