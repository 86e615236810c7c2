' Stand-in for one member of Visual Basic's run-time library that fails under Mono, compiled into
' App by src/App.vbproj. Mono's Microsoft.VisualBasic throws a NullReferenceException while it
' builds the progress window of Network.DownloadFile (showUI True), so DOWNLOAD of frmDownload
' saved nothing. My.Computer.Network is this class: under Mono it downloads without that window;
' on .NET Framework the run-time's own window stays.
Namespace My

    Partial Friend Class MyComputer

        Private ReadOnly mvarRed As New RedDescarga

        Public Shadows ReadOnly Property Network As RedDescarga
            Get
                Return mvarRed
            End Get
        End Property

    End Class

    Friend Class RedDescarga
        Inherits Microsoft.VisualBasic.Devices.Network

        Public Overloads Sub DownloadFile(address As Uri, destinationFileName As String, networkCredentials As System.Net.ICredentials, showUI As Boolean, connectionTimeout As Integer, overwrite As Boolean)
            Dim EnMono As Boolean = Type.GetType("Mono.Runtime") IsNot Nothing
            MyBase.DownloadFile(address, destinationFileName, networkCredentials, showUI AndAlso Not EnMono, connectionTimeout, overwrite)
        End Sub

    End Class

End Namespace
