Option Compare Text

Imports System.Net.NetworkInformation
Imports System.Reflection

Namespace MedirLibrary
    Module UtilityNetwork
        ''' <summary>
        ''' Only names holding fsetest after their first character are pinged. Every other name
        ''' returns True with no network call. A null server throws before the Try.
        ''' </summary>
        Public Function PingServer(ByVal server As String) As Boolean
            Dim pingable As Boolean = False
            'Controlla se per l'ambiente di test
            If server.ToLower.IndexOf("fsetest") > 0 Then
                Try
                    Using pinger As New Ping()
                        Dim reply As PingReply = pinger.Send(server)
                        If (reply.Status = IPStatus.Success) Then
                            pingable = True
                        Else
                            pingable = False
                        End If
                    End Using
                    'Ping could throw an exception if the IP address is incorrect.
                    '   Treat it as a null ping.
                Catch ex As Exception
                    pingable = False
                End Try
            Else
                pingable = True
            End If
            Return pingable
        End Function

    End Module

End Namespace
