Imports System.Net
Imports System.Net.Sockets

Namespace BraviZa.Tests
''' <summary>
''' La cadena de tramas por la fuente TCP: INPUT, OUTPUT con los filtros, cierre del servidor y
''' pausa.
''' </summary>
Public Class TramasTests

    ''' <summary>
    ''' A 38-bit AIS prefix: a 6-bit message type, 2 zero bits, then the 30-bit MMSI.
    ''' </summary>
    Private Shared Function Cabecera(MMSI As Long, Tipo As Integer) As String
        Return Bits(Tipo, 6) & Bits(0, 2) & Bits(MMSI, 30)
    End Function

    ''' <summary>
    ''' Un servidor TCP en 127.0.0.1 que hace Antes, manda las líneas al cliente, hace Despues y
    ''' cuelga cuando dgvResumen tiene FilasEsperadas filas.
    ''' </summary>
    Private Shared Function Servidor(Ventana As Form1, Lineas() As String, FilasEsperadas As Integer, ByRef Puerto As Integer, Optional Antes As Action = Nothing, Optional Despues As Action = Nothing) As Threading.Tasks.Task
        ' Port 0 lets the system choose a free loopback port. The port is read back and returned
        ' through ByRef, because the function's return value is the server task.
        Dim Escucha As New TcpListener(IPAddress.Loopback, 0)
        Escucha.Start()
        Puerto = CType(Escucha.LocalEndpoint, IPEndPoint).Port
        Return Threading.Tasks.Task.Run(
            Sub()
                ' Only one client is accepted. Antes runs after the connection and before any data
                ' is written. Despues runs right after the write.
                Using Cliente As TcpClient = Escucha.AcceptTcpClient()
                    If Antes IsNot Nothing Then Antes()
                    ' The lines are joined with CRLF and a final CRLF is appended, so the last
                    ' line is terminated too.
                    Dim Datos() As Byte = Text.Encoding.ASCII.GetBytes(String.Join(vbCrLf, Lineas) & vbCrLf)
                    Cliente.GetStream().Write(Datos, 0, Datos.Length)
                    If Despues IsNot Nothing Then Despues()
                    ' The server waits up to 10 s for dgvResumen to reach FilasEsperadas rows;
                    ' with 0 the loop ends at once. The 200 ms pause and the disposal that follows
                    ' close the connection, and the form reports that as a server hang-up.
                    Dim Limite As Date = Now.AddSeconds(10)
                    While Ventana.dgvResumen.Rows.Count < FilasEsperadas AndAlso Now < Limite
                        Threading.Thread.Sleep(50)
                    End While
                    Threading.Thread.Sleep(200)
                End Using
                Escucha.Stop()
            End Sub)
    End Function

    Private Shared Sub Conectar(Ventana As Form1, Puerto As Integer)
        Ventana.rbtnTCP.Checked = True
        Ventana.txtIP.Text = "127.0.0.1"
        Ventana.nudPuertoClienteIP.Value = Puerto
        Ventana.btnTCPConectar.PerformClick()
        Assert.Equal("CLOSE", Ventana.btnTCPConectar.Text)
        ' El bucle de procesado corre en este hilo hasta que el servidor cuelga.
        Ayudante.Esperar(Function() Ventana.btnTCPConectar.Text = "OPEN", 20000)
    End Sub

    <Fact>
    Public Sub RecibePorTCPFiltraYAvisaDelCierre()
        Dim Ventana As Form1 = Ayudante.Formulario()
        Ventana.btnBorrar.PerformClick()
        ' Un cambio de fuente deja la lectura parada, como un CLOSE; OPEN debe reanudarla antes de conectar.
        Ventana.rbtnFile.Checked = True
        ' Every type check box except chkMsg181924 is cleared. Together with the MMSI filter
        ' below, this limits dgvFiltro to types 18/19/24 from 224000001.
        For Each Casilla In {Ventana.chkMsg6msm, Ventana.chkMsg6, Ventana.chkMsg8, Ventana.chkMsg21, Ventana.chkMsg6srb, Ventana.chkMsg6svm, Ventana.chkMsg12, Ventana.chkMsg6ocean}
            Casilla.Checked = False
        Next
        Ventana.chkMsg181924.Checked = True
        Ventana.TabControl1.SelectedIndex = 2
        Ventana.txtAddMMSI_1.Text = "224000001"
        Ventana.btnAddMMSI_1.PerformClick()
        Ventana.chkFiltrarMMSI.Checked = True
        Ventana.TabControl1.SelectedIndex = 0

        ' Sentencias(Msg19, 2, "3") splits it into two sentences. These give a single row whose
        ' COL_PARTES is "2", so seven lines yield six rows.
        Dim Msg19 As String = Cabecera(224000001, 19) & New String("0"c, 105) & Texto6("TEST SHIP", 20) & New String("0"c, 49)
        Dim Msg21 As String = Cabecera(224000005, 21) & Bits(1, 5) & Texto6("BUOY ONE", 20) & New String("0"c, 109)
        Dim Lineas As New List(Of String)
        Lineas.Add(Sentencias(Cabecera(224000001, 18) & New String("0"c, 130))(0))
        Lineas.Add(Sentencias(Cabecera(224000002, 18) & New String("0"c, 130))(0))
        Lineas.AddRange(Sentencias(Msg19, 2, "3"))
        ' The first line again, with its two checksum characters replaced by "00". It becomes a
        ' row with "Checksum error" and an empty type.
        Lineas.Add(Lineas(0).Substring(0, Lineas(0).Length - 2) & "00")
        ' A tag block whose c: field carries a time value. Its checksum is computed by Suma, and
        ' the time ends up in COL_FECHAUTC of row 4.
        Lineas.Add("\c:1765800000*" & Suma("c:1765800000") & "\" & Sentencias(Msg21)(0))
        ' An 88-bit GLA header plus 48 zero bits gives the 136-bit GLA length.
        Lineas.Add(Sentencias(Cabecera6(992351001, 235, 10) & New String("0"c, 48))(0))

        Dim Puerto As Integer
        Dim Tarea = Servidor(Ventana, Lineas.ToArray(), 6, Puerto)
        ' OPEN no sigue hasta que el hilo lector ha extraído lo primero que llega.
        Dim Campo = Function(Nombre As String) GetType(Form1).GetField(Nombre, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Ventana)
        ' This handler runs inside the connect click, when the text changes. Once the text is
        ' "CLOSE", it blocks until the reader has queued received data in
        ' mvarVectorDatosRecibidosParcial and mvarProcesandoTramoAnterior is false, or until 5 s
        ' pass. On the change back to "OPEN" it returns at once.
        Dim Retener As EventHandler =
            Sub()
                Dim Limite As Date = Now.AddSeconds(5)
                While Ventana.btnTCPConectar.Text = "CLOSE" AndAlso (CType(Campo("mvarVectorDatosRecibidosParcial"), List(Of String)).Count = 0 OrElse CBool(Campo("mvarProcesandoTramoAnterior"))) AndAlso Now < Limite
                    Threading.Thread.Sleep(20)
                End While
            End Sub
        AddHandler Ventana.btnTCPConectar.TextChanged, Retener
        Conectar(Ventana, Puerto)
        RemoveHandler Ventana.btnTCPConectar.TextChanged, Retener
        Tarea.Wait(5000)
        Ventana.chkFiltrarMMSI.Checked = False

        Dim Celda = Function(Fila As Integer, Columna As Integer) Ventana.dgvResumen.Rows(Fila).Cells(Columna).Value & ""
        Assert.Equal(6, Ventana.dgvResumen.Rows.Count)
        ' Row 3 shows no type because the frame with the bad checksum is not decoded.
        Assert.Equal({"18", "18", "19", "", "21", "6"}, Enumerable.Range(0, 6).Select(Function(f) Celda(f, Form1.COL_TIPO)).ToArray())
        Assert.Equal({"", "", "", "Checksum error", "", ""}, Enumerable.Range(0, 6).Select(Function(f) Celda(f, Form1.COL_ERROR)).ToArray())
        Assert.Equal("224000002", Celda(1, Form1.COL_MMSI))
        Assert.Equal("TEST SHIP", Celda(2, Form1.COL_NAME))
        Assert.Equal("2", Celda(2, Form1.COL_PARTES))
        Assert.Equal("BUOY ONE", Celda(4, Form1.COL_NAME))
        Assert.Equal("2025-12-15 12:00:00", Celda(4, Form1.COL_FECHAUTC))
        ' GLA (DAC 235 FI 10) no lleva SID.
        Assert.Equal("235", Celda(5, Form1.COL_DAC))
        Assert.Equal("", Celda(5, Form1.COL_SID))
        ' Only rows 1 and 3 pass the filter: the type 18 and type 19 frames of 224000001. Its
        ' checksum-error copy is excluded.
        Assert.Equal({"1", "3"}, Ventana.dgvFiltro.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(Form1.COL_IND).Value)).ToArray())
        Assert.Contains(Lineas(5), Ventana.txtEntrada.Text)
        Assert.Equal("Warning: Connection terminated by the server.", Ventana.lblWarning.Text)
        Assert.Equal("Total: 6", Ventana.lblTramasTotal.Text)
        ' The frames-per-minute label updates later, so the test waits up to 3 s for it.
        Ayudante.Esperar(Function() Ventana.lblTramasMinuto.Text.StartsWith("6 "), 3000)
        Assert.StartsWith("6 frames/min", Ventana.lblTramasMinuto.Text)
        ' Un clic en el aviso lo oculta.
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Ventana.lblWarning, {EventArgs.Empty})
        Assert.False(Ventana.pnlWarning.Visible)
    End Sub

    <Fact>
    Public Sub LoRecibidoAntesDelCuelgueSeProcesa()
        Dim Ventana As Form1 = Ayudante.Formulario()
        Ventana.btnBorrar.PerformClick()
        ' Five type 18 frames, for MMSIs 224000011 to 224000015.
        Dim Lineas() As String = Enumerable.Range(1, 5).Select(Function(i) Sentencias(Cabecera(224000010 + i, 18) & New String("0"c, 130))(0)).ToArray()
        Dim Puerto As Integer
        Dim Tarea = Servidor(Ventana, Lineas, 0, Puerto)
        ' El servidor manda las líneas y cuelga antes de que el bucle de procesado arranque.
        Dim Retener As EventHandler =
            Sub()
                ' When the text becomes "CLOSE", the handler waits for the server task, then 500
                ' ms more. All data and the hang-up therefore arrive before processing starts, and
                ' the five rows must still appear.
                If Ventana.btnTCPConectar.Text = "CLOSE" Then Tarea.Wait(5000) : Threading.Thread.Sleep(500)
            End Sub
        AddHandler Ventana.btnTCPConectar.TextChanged, Retener
        Conectar(Ventana, Puerto)
        RemoveHandler Ventana.btnTCPConectar.TextChanged, Retener
        Assert.Equal("Warning: Connection terminated by the server.", Ventana.lblWarning.Text)
        Assert.Equal(5, Ventana.dgvResumen.Rows.Count)
    End Sub

    <Fact>
    Public Sub LaPausaRetieneLaColaHastaReanudar()
        Dim Ventana As Form1 = Ayudante.Formulario()
        Ventana.btnBorrar.PerformClick()
        ' -1 shows whether Reanudar ever ran.
        Dim FilasEnPausa As Integer = -1
        ' Pausar and Reanudar run on the server task, so the click is marshalled to the form's
        ' thread through Invoke.
        Dim Clic As Action = Sub() Ventana.Invoke(New Action(Sub() Ventana.btnPlayPause.PerformClick()))
        ' Pausa cuando la conexión ya está abierta y el botón activo; reanuda tras comprobar la cola.
        Dim Pausar As Action =
            Sub()
                Dim Limite As Date = Now.AddSeconds(5)
                ' Pausing waits until the connection is open and the play/pause button is enabled,
                ' or until 5 s pass.
                While Not (Ventana.btnTCPConectar.Text = "CLOSE" AndAlso Ventana.btnPlayPause.Enabled) AndAlso Now < Limite
                    Threading.Thread.Sleep(50)
                End While
                Clic()
            End Sub
        Dim Reanudar As Action =
            Sub()
                ' Both lines have been written by now. After 1.5 s paused, the row count must
                ' still be 0 before playback resumes.
                Threading.Thread.Sleep(1500)
                FilasEnPausa = Ventana.dgvResumen.Rows.Count
                Clic()
            End Sub
        Dim Lineas() As String = {Sentencias(Cabecera(224000003, 18) & New String("0"c, 130))(0), Sentencias(Cabecera(224000004, 18) & New String("0"c, 130))(0)}
        ' REC: lo recibido se guarda en el fichero elegido.
        Dim Registro As String = IO.Path.GetTempFileName()
        Dim Campo = Function(Nombre As String) GetType(Form1).GetField(Nombre, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        ' The log path and flag are private fields, so they are set through reflection.
        Campo("mvarRutaFileLog").SetValue(Ventana, Registro)
        Campo("mvarGuardarLog").SetValue(Ventana, True)
        Dim Puerto As Integer
        Dim Tarea = Servidor(Ventana, Lineas, 2, Puerto, Pausar, Reanudar)
        Conectar(Ventana, Puerto)
        Tarea.Wait(5000)
        ' Logging is switched off, and fDebug is closed and cleared, before the log file is read.
        Campo("mvarGuardarLog").SetValue(Ventana, False)
        Ventana.fDebug.Close()
        Ventana.fDebug = Nothing
        Assert.Equal(0, FilasEnPausa)
        Assert.Equal(2, Ventana.dgvResumen.Rows.Count)
        ' The log must hold exactly the two received lines, in order.
        Assert.Equal(Lineas, IO.File.ReadAllLines(Registro))
    End Sub

End Class
End Namespace
