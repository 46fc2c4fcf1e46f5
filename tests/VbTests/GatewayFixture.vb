Imports Eu.Teltaza.X1V1Gateway

''' <summary>Starts the gateway server stand-in on 127.0.0.1 for the tests of a class.</summary>
Public Class GatewayFixture
    Implements IDisposable

    Public Const User As String = "medico"
    Public Const Password As String = "segreto"
    Public Const CodiceFiscale As String = "RSSMRA70A01H501S"
    ''' <summary>
    ''' Mod binds before +, so process id 4321 gives 18921 and its first server gets 18922; each
    ''' fixture increments the counter atomically, so ports never repeat within a process.
    ''' </summary>
    Private Shared _nextPort As Integer = 18600 + Process.GetCurrentProcess().Id Mod 1000

    Public ReadOnly Server As GatewayServer

    Public Sub New()
        Server = New GatewayServer(Threading.Interlocked.Increment(_nextPort), User & ":" & Password & ":" & CodiceFiscale)
        Server.Start()
    End Sub

    Public ReadOnly Property Url As String
        Get
            Return Server.BaseUrl
        End Get
    End Property

    Public Sub Dispose() Implements IDisposable.Dispose
        Server.Stop()
    End Sub
End Class
