<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Namespace BraviZa.Tests
''' <summary>
''' Lo que comparten las pruebas: la ventana principal en pantalla (sin comprobar
''' actualizaciones, que abriría un mensaje) y los textos de bits con valores conocidos.
''' </summary>
Public Module Ayudante

    Public Function Formulario() As Form1
        My.Settings.ActualizacionAuto = False
        Dim Ventana As Form1 = My.Forms.Form1
        If Not Ventana.Visible Then Ventana.Show()
        Application.DoEvents()
        Return Ventana
    End Function

    ''' <summary>
    ''' Form1 en pantalla con una sola fila en dgvResumen (Abrir_Ventana_Detalles lee su fecha) y
    ''' el texto del modo silencioso vacío.
    ''' </summary>
    Public Sub PrepararFila()
        Dim Ventana As Form1 = Formulario()
        Ventana.dgvResumen.Rows.Clear()
        Ventana.dgvResumen.Rows.Add(1, "2026-12-15 10:00:00")
        mvarTextoCompletoProcesado = ""
    End Sub

    ''' <summary>
    ''' El valor en Ancho bits (complemento a dos si es negativo).
    ''' </summary>
    Public Function Bits(Valor As Long, Ancho As Integer) As String
        Dim Texto As String = Convert.ToString(Valor, 2).PadLeft(Ancho, "0"c)
        Return Texto.Substring(Texto.Length - Ancho)
    End Function

    ''' <summary>
    ''' Bombea los mensajes de la ventana hasta que se cumple la condición o pasa el plazo.
    ''' </summary>
    Public Sub Esperar(Condicion As Func(Of Boolean), Optional MiliSegundos As Integer = 5000)
        Dim Limite As Date = Now.AddMilliseconds(MiliSegundos)
        While Not Condicion() AndAlso Now < Limite
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
    End Sub

End Module
End Namespace
