Imports System.IO
Imports Xunit

Public Class Form1Tests
    Private Shared Function TempFile(bytes As Byte()) As String
        Dim sPath As String = Path.GetTempFileName()
        File.WriteAllBytes(sPath, bytes)
        Return sPath
    End Function

    ' The signature and header of a 1 x 1 PNG image.
    Private Shared Function Png() As String
        Return TempFile(Convert.FromBase64String("iVBORw0KGgoAAAANSUhEUgAAAAEAAAABCAIAAACQd1Pe"))
    End Function

    <Fact>
    Public Sub AnalysesAFile()
        Dim sFile As String = Png()
        Using form As New Form1()
            Dim sResult As String = form.FAnalizer(sFile)
            Assert.StartsWith("File: " & sFile & ":" & vbNewLine & "1:   PNG image data", sResult)
            Assert.EndsWith(" (.png)" & vbNewLine, sResult)
        End Using
    End Sub

    <Fact>
    Public Sub ReportsAFileThatCannotBeRead()
        Using form As New Form1()
            Assert.Equal("File: /no/such/file:" & vbNewLine & "Error(s) occurred!" & vbNewLine, form.FAnalizer("/no/such/file"))
        End Using
    End Sub
End Class
