Namespace BraviZa.Tests
''' <summary>
''' Arranque: la ventana principal abre con la fuente, los filtros y la versión guardados.
''' </summary>
Public Class ArranqueTests

    <Fact>
    Public Sub AbreConLosAjustesGuardados()
        ' With automatic updates off, opening Form1 shows no message box that would block the
        ' test.
        My.Settings.ActualizacionAuto = False
        ' Option 2 is expected to select TCP, with the stored "IP:port" string split between txtIP
        ' and nudPuertoClienteIP.
        My.Settings.OpcionConexion = 2
        My.Settings.CadenaConexionTCP = "127.0.0.1:10110"
        ' The nine flags alternate, so a checkbox read or saved out of order fails the comparison.
        My.Settings.OpcionesFiltros = "True;False;True;False;True;False;True;False;True"
        Using Ventana As New Form1
            Ventana.Show()
            Application.DoEvents()
            Assert.True(Ventana.rbtnTCP.Checked)
            Assert.True(Ventana.pnlTCP.Enabled)
            Assert.False(Ventana.pnlFile.Enabled)
            Assert.False(Ventana.pnlCOM.Enabled)
            Assert.Equal("127.0.0.1", Ventana.txtIP.Text)
            ' NumericUpDown.Value is a Decimal, hence the D suffix.
            Assert.Equal(10110D, Ventana.nudPuertoClienteIP.Value)
            Dim Casillas = {Ventana.chkMsg6msm, Ventana.chkMsg6, Ventana.chkMsg8, Ventana.chkMsg21, Ventana.chkMsg6srb,
                            Ventana.chkMsg6svm, Ventana.chkMsg181924, Ventana.chkMsg12, Ventana.chkMsg6ocean}
            Assert.Equal({True, False, True, False, True, False, True, False, True}, Casillas.Select(Function(c) c.Checked).ToArray())
            Assert.Contains(CTE_VERSION, Ventana.lblVersion.Text)
            For i As Integer = 1 To 3
                ' Find with False searches only Form1's direct controls, and each of btnTabPage1
                ' to btnTabPage3 must appear exactly once.
                Assert.Single(Ventana.Controls.Find("btnTabPage" & i, False))
            Next
            Ventana.Close()
        End Using
        ' Sin filtros guardados se marcan los nueve y se guardan en el orden en que se leen.
        My.Settings.OpcionesFiltros = ""
        Using Ventana As New Form1
            Ventana.Show()
            ' Showing the form is enough for the empty setting to be rewritten as nine "True"
            ' values.
            Assert.Equal(String.Join(";", Enumerable.Repeat("True", 9)), My.Settings.OpcionesFiltros)
            Ventana.Close()
        End Using
    End Sub

End Class
End Namespace
