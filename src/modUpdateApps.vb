Option Strict Off

Imports System.IO
Imports System.IO.Compression
Imports Microsoft.Win32

Namespace BraviZa
''' <summary>
''' Checks a remote changelog for a release newer than the running version, shows its release notes
''' on the download form, and downloads update files from the web. BuscarActualizaciones reads the
''' changelog over HTTP and splits it into blocks that each start with "* Version:". It returns
''' either the file line of the first block newer than the current version or one of the sentinel
''' strings "VERSION_ACTUALIZADA_OK" and "ERROR_CHANGELOG". It also writes the found version into
''' frmDownload.VERSION_NUEVA and, for a manual check, the release notes into
''' frmDownload.RichTextBox1, so the form's content depends on this call having run.
''' DescargarFicheroWeb then fetches a given URI to a local path, while EsRevisionAutomaticaIn
''' decides whether the check shows message boxes.
''' </summary>
Module modUpdateApps
    ''' <summary>
    ''' Any exception not handled inside, such as a non-numeric version part or a block with no
    ''' second line, ends in the outer Catch and returns "ERROR_CHANGELOG".
    ''' </summary>
    Public Function BuscarActualizaciones(ByVal URI As String, ByVal AppVersionActual As String, ByVal EsRevisionAutomaticaIn As Boolean) As String

        Try

            Dim partesOrig As String() = Split(AppVersionActual, ".")

            ' A first part such as "beta" is treated as having no updates rather than as an error.
            If IsNumeric(partesOrig(0)) = False Then
                If EsRevisionAutomaticaIn = False Then
                    MsgBox("There are no updates for this version.", MsgBoxStyle.Information)
                End If
                Return "VERSION_ACTUALIZADA_OK"
            End If

            Dim VerMayor As Integer = CInt(partesOrig(0))
            ' A version with a single part has no partesOrig(1), so the exception goes to the
            ' outer Catch; missing build and revision default to 0, so "2.1" compares as 2.1.0.0.
            Dim VerMenor As Integer = CInt(partesOrig(1))
            Dim VerBuild As Integer = 0
            Dim VerRevision As Integer = 0

            If partesOrig.Length > 2 Then
                VerBuild = CInt(partesOrig(2))
            End If
            If partesOrig.Length > 3 Then
                VerRevision = CInt(partesOrig(3))
            End If

            Dim myreq As System.Net.WebRequest
            myreq = System.Net.WebRequest.Create(URI)

            myreq.Credentials = System.Net.CredentialCache.DefaultCredentials
            ' The timeout is in milliseconds, so the server must answer within three seconds.
            myreq.Timeout = 3000

            Dim webresponse As System.Net.WebResponse
            Try
                webresponse = myreq.GetResponse
            Catch ex As Exception
                If EsRevisionAutomaticaIn = False Then
                    ' Only a server that answers with an error status has no updates; a server
                    ' that cannot be reached or does not answer in time is a connection error.
                    If TypeOf ex Is System.Net.WebException AndAlso CType(ex, System.Net.WebException).Status = System.Net.WebExceptionStatus.ProtocolError Then
                        MsgBox("There are no updates available.", MsgBoxStyle.Information)
                    Else
                        MsgBox("Unable to connect to the update server. Please check your Internet connection or the connection path and try again.", MsgBoxStyle.Information)
                    End If
                End If
                Return "ERROR_CHANGELOG"
            End Try

            Console.WriteLine(CType(webresponse, System.Net.HttpWebResponse).StatusDescription)

            ' Only a status description of "OK", ignoring surrounding spaces, counts as success;
            ' anything else closes the response and returns "ERROR_CHANGELOG".
            If Trim(CType(webresponse, System.Net.HttpWebResponse).StatusDescription) = "OK" Then

                Dim receiveStream As Stream
                receiveStream = webresponse.GetResponseStream()

                Dim webdata As StreamReader = New StreamReader(receiveStream, System.Text.Encoding.UTF8, False)
                Dim cadena As String
                Try
                    cadena = webdata.ReadToEnd()
                    Console.WriteLine(cadena)
                Finally
                    ' Closing in Finally releases the response even if reading the body fails.
                    webdata.Close()
                    webresponse.Close()
                End Try

                ' Each element after the split is one release block whose first line is the
                ' version number and whose later lines hold the file and notes; text before the
                ' first marker lands in element 0.
                Dim lineas As String() = Split(cadena, "* Version:")
                Dim partes As String()
                Dim Var_Version_Nueva_Encontrada As String = ""
                Dim datosInt As String() = {}
                Dim fichero As String = ""

                For i As Integer = 0 To lineas.Length - 1

                    If Trim(lineas(i)) <> "" Then
                        partes = Split(lineas(i), vbNewLine)

                        Var_Version_Nueva_Encontrada = Trim(partes(0))

                        datosInt = Split(Var_Version_Nueva_Encontrada, ".")

                        ' Two- and three-part versions are padded with zeros so the comparison
                        ' below can index up to datosInt(3); a one-part version stays short and is
                        ' skipped by the Length check.
                        If datosInt.Length = 2 Then
                            ReDim Preserve datosInt(3)
                            datosInt(2) = 0
                            datosInt(3) = 0
                        ElseIf datosInt.Length = 3 Then
                            ReDim Preserve datosInt(3)
                            datosInt(3) = 0
                        End If

                        frmDownload.VERSION_NUEVA = ""

                        If datosInt.Length >= 3 Then
                            ' With Option Strict Off the string parts are converted to numbers
                            ' here. For example, running 2.1 (2,1,0,0) against block "2.1.3"
                            ' (padded to 2,1,3,0) fails the major and minor tests and matches the
                            ' build test since 3 > 0. The loop stops at the first newer block in
                            ' file order, not necessarily the highest version.
                            If datosInt(0) > VerMayor Then
                                frmDownload.VERSION_NUEVA = Var_Version_Nueva_Encontrada
                                ' The block's second line, stripped of asterisks and the "File:"
                                ' label, becomes the value returned to the caller.
                                fichero = Trim(partes(1).Replace("*", "").Replace("File:", ""))
                                Exit For
                            ElseIf datosInt(0) = VerMayor And datosInt(1) > VerMenor Then
                                frmDownload.VERSION_NUEVA = Var_Version_Nueva_Encontrada
                                fichero = Trim(partes(1).Replace("*", "").Replace("File:", ""))
                                Exit For
                            ElseIf datosInt(0) = VerMayor And datosInt(1) = VerMenor And datosInt(2) > VerBuild Then
                                frmDownload.VERSION_NUEVA = Var_Version_Nueva_Encontrada
                                fichero = Trim(partes(1).Replace("*", "").Replace("File:", ""))
                                Exit For
                            ElseIf datosInt(0) = VerMayor And datosInt(1) = VerMenor And datosInt(2) = VerBuild And datosInt(3) > VerRevision Then
                                frmDownload.VERSION_NUEVA = Var_Version_Nueva_Encontrada
                                fichero = Trim(partes(1).Replace("*", "").Replace("File:", ""))
                                Exit For
                            End If
                        End If
                    End If

                Next

                If fichero = "" Then
                    If EsRevisionAutomaticaIn = False Then
                        MsgBox("The application is already updated.", MsgBoxStyle.Information)
                    End If
                    Return "VERSION_ACTUALIZADA_OK"
                ElseIf EsRevisionAutomaticaIn = True Then
                    Return fichero
                End If

                With frmDownload

                    For i As Integer = 0 To lineas.Length - 1
                        ' Unlike the search loop, only exactly empty blocks are skipped, so a
                        ' whitespace-only block before the first marker still gets a header.
                        If lineas(i) = "" Then Continue For

                        partes = Split(lineas(i), vbNewLine)

                        .RichTextBox1.AppendText(vbNewLine)
                        .RichTextBox1.SelectionStart = .RichTextBox1.TextLength
                        ' Version headers are bold dark blue; the note lines below reset the font
                        ' and color to regular black.
                        .RichTextBox1.SelectionColor = Color.FromArgb(255, 0, 74, 112)
                        .RichTextBox1.SelectionFont = New Font(.RichTextBox1.Font, FontStyle.Bold)
                        .RichTextBox1.AppendText("  Version: " & partes(0) & vbNewLine)
                        .RichTextBox1.AppendText(vbNewLine)

                        For j As Integer = 1 To partes.Length - 1
                            If partes(j) = "" Then Continue For

                            ' Lines carrying the "Log:" or "File:" labels are left out of the
                            ' displayed notes.
                            If InStr(partes(j), "Log:") = 0 AndAlso InStr(partes(j), "File:") = 0 Then
                                .RichTextBox1.SelectionStart = .RichTextBox1.TextLength
                                .RichTextBox1.SelectionFont = .RichTextBox1.Font
                                .RichTextBox1.SelectionColor = Color.FromArgb(255, 0, 0, 0)
                                .RichTextBox1.AppendText(partes(j) & vbNewLine)
                            End If

                        Next

                    Next

                End With

                ' Every block of the changelog is shown in the view, not only the newer ones.
                MsgBox("There is a new version available for download: " & Var_Version_Nueva_Encontrada & vbNewLine, MsgBoxStyle.Information)

                Return fichero

            Else
                webresponse.Close()
                If EsRevisionAutomaticaIn = False Then
                    MsgBox("The request could not be processed on the server", MsgBoxStyle.Information)
                End If
                Return "ERROR_CHANGELOG"
            End If

        Catch ex As Exception

            If EsRevisionAutomaticaIn = False Then
                MsgBox("Error changelog: " & ex.Message, MsgBoxStyle.Exclamation)
            End If
            Return "ERROR_CHANGELOG"

        End Try

    End Function

    ''' <summary>
    ''' Scans partes from index posinicio for the first element containing Tag, returns it and
    ''' writes its index back into posinicio; returns "" when nothing matches or an exception
    ''' occurs, such as a negative start index or a Nothing array.
    ''' </summary>
    Private Function BuscarStrVector(ByVal partes As String(), ByVal Tag As String, ByRef posinicio As Integer) As String
        Try
            For i As Integer = posinicio To partes.Length - 1
                If InStr(partes(i), Tag) > 0 Then
                    posinicio = i
                    Return partes(i)
                End If
            Next
            Return ""
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Public Function DescargarFicheroWeb(ByVal URI As String, ByVal destino As String, ByVal overwrite As Boolean) As Boolean
        Try
            ' True shows the progress dialog, 100000 is the connection timeout in milliseconds,
            ' and overwrite decides whether an existing file at destino is replaced.
            My.Computer.Network.DownloadFile(New Uri(URI), destino, System.Net.CredentialCache.DefaultCredentials, True, 100000, overwrite)
            Return True
        Catch ex As Exception
            ' Failures, including a malformed URI rejected by the Uri constructor, show a message
            ' box here even during an automatic check.
            MsgBox("Error: " & ex.Message, MsgBoxStyle.Critical)
            Return False
        End Try
    End Function


End Module
End Namespace
