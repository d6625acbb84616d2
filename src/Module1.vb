Module Module1
    Public drName As String = "Dr. Sample"
    Public FileURL As String = "www.filing.example"
    Public dbURL As String = "erp.example"


    ''' <summary>
    ''' True only when the HTTP request to dbURL opens a stream; any exception, including an error
    ''' status, returns False.
    ''' </summary>
    Public Function isInternetConnected() As Boolean

        Try

            Dim dummy As String = ""

            CUUHP_VB.UseUnsafeHeaderParsing(dummy)

            Using client As New System.Net.WebClient()

                'Try to open the database server using the WebClient class

                Using stream As System.IO.Stream = client.OpenRead("http://" & dbURL)

                    'If we are able to, the server is reachable

                    Return True

                End Using

            End Using

        Catch ex As Exception

            'If we get here the connection has failed

            Return False

        End Try

    End Function
End Module
