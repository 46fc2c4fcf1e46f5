' Wraps a named memory-mapped region with a capacity of 10000 bytes, which processes share for
' passing one string. init must run before either transfer method. Writes and reads both take a
' named mutex for their whole duration. A write failure propagates to the caller, while a read
' failure returns an empty string.
Imports System.IO.MemoryMappedFiles
Imports System.IO

Namespace MedirLibrary

    Friend Class MMF

        Dim mappedFile As MemoryMappedFile

        Public Sub init(ByVal fileName As String)
            ' CreateOrOpen attaches to an existing map of the same name, which is how separate
            ' processes end up sharing data.
            mappedFile = MemoryMappedFiles.MemoryMappedFile.CreateOrOpen(fileName, 10000L)
        End Sub

        Public Sub CreaFileMappatoInMemoria(ByVal fileData As String, Optional ByVal mutex As String = "MutexMMF")
            ' The named mutex keeps readers and writers of every process from meeting halfway.
            Dim mutexMMF As New Threading.Mutex(False, mutex)
            mutexMMF.WaitOne()
            Try
                ' Create a view stream to write to the memory-mapped file.
                Using writeStream As MemoryMappedFiles.MemoryMappedViewStream = mappedFile.CreateViewStream

                    Dim writer As New BinaryWriter(writeStream)
                    ' BinaryWriter stores a length prefix followed by UTF-8 bytes, and a string
                    ' that overflows the view raises an exception that is rethrown.
                    writer.Write(fileData)

                End Using
            Catch ex As Exception
                Throw
            Finally
                mutexMMF.ReleaseMutex()
                mutexMMF.Dispose()
            End Try
        End Sub

        Public Function LeggiFileMappatoInMemoria(Optional ByVal mutex As String = "MutexMMF") As String
            Dim mutexMMF As New Threading.Mutex(False, mutex)
            mutexMMF.WaitOne()
            Try
                ' Create a view stream to read from the memory-mapped file.
                Using readStream As MemoryMappedFiles.MemoryMappedViewStream = mappedFile.CreateViewStream

                    Dim reader As New BinaryReader(readStream)
                    ' Reads back the length-prefixed string, and a region that was never written
                    ' yields a zero length, which gives an empty string.
                    Return reader.ReadString

                End Using
            Catch ex As Exception
                Return String.Empty
            Finally
                mutexMMF.ReleaseMutex()
                mutexMMF.Dispose()
            End Try
        End Function

        Public Sub Dispose()
            If (Not mappedFile Is Nothing) Then
                mappedFile.Dispose()
            End If
        End Sub
    End Class


End Namespace
