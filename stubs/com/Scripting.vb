' Stand-in for the COM class Scripting.FileSystemObject (there is no COM under Mono): the members
' the pages call, writing real files with System.IO.
Imports System.IO
Imports System.Runtime.InteropServices

Namespace Scripting
    <ProgId("Scripting.FileSystemObject")>
    Public Class FileSystemObject
        Public Function CreateTextFile(ByVal archivo As String) As TextStream
            Return New TextStream(New StreamWriter(archivo, False))
        End Function
    End Class

    Public Class TextStream
        Private ReadOnly escritor As StreamWriter

        Friend Sub New(ByVal escritor As StreamWriter)
            Me.escritor = escritor
        End Sub

        Public Sub WriteLine(Optional ByVal texto As String = "")
            escritor.Write(texto & vbCrLf)
        End Sub

        Public Sub Close()
            escritor.Close()
        End Sub
    End Class
End Namespace
