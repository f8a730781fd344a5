Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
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

    ' Raises the box's DragDrop as Windows Forms does when something is dropped on it.
    Private Shared Sub Drop(box As Control, data As DataObject)
        Dim args As New DragEventArgs(data, 0, 0, 0, DragDropEffects.Link, DragDropEffects.Link)
        ' OnDragDrop is protected, so reflection calls it to run the box's DragDrop handlers
        ' without a real drag.
        GetType(Control).GetMethod("OnDragDrop", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(box, New Object() {args})
    End Sub

    <Fact>
    Public Sub AnalysesAFile()
        Dim sFile As String = Png()
        Using form As New Form1()
            Dim sResult As String = form.FAnalizer(sFile)
            ' The result starts with a "File: path:" header line, then numbered lines such as "1:
            ' PNG image data", and ends with the extension in brackets and a newline.
            Assert.StartsWith("File: " & sFile & ":" & vbNewLine & "1:   PNG image data", sResult)
            Assert.EndsWith(" (.png)" & vbNewLine, sResult)
        End Using
    End Sub

    <Fact>
    Public Sub ReportsAnAnalysisThatFails()
        Using form As New Form1()
            ' A path that does not exist gives only the header and the error line.
            Assert.Equal("File: /no/such/file:" & vbNewLine & "Error(s) occurred!" & vbNewLine, form.FAnalizer("/no/such/file"))
        End Using
        ' A copy of the program in a folder without the native library.
        Dim sExe As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName(), "FileEXtAnal.exe")
        Directory.CreateDirectory(Path.GetDirectoryName(sExe))
        File.Copy(GetType(Form1).Assembly.Location, sExe)
        Dim sFile As String = Png()
        ' LoadFile loads the copy as a separate assembly, so its Form1 is a different type. It is
        ' held as Object, and FAnalizer and Dispose are late-bound.
        Dim copy As Object = Assembly.LoadFile(sExe).CreateInstance("FileEXtAnal.Form1")
        Assert.Equal("File: " & sFile & ":" & vbNewLine & "Error(s) occurred!" & vbNewLine, copy.FAnalizer(sFile))
        copy.Dispose()
    End Sub

    <Fact>
    Public Sub DropAnalysesTheFirstFileOnlyAndIgnoresText()
        Dim sFirst As String = Png()
        Using form As New Form1()
            Dim box As Control = form.Controls(0)
            ' The expected text comes from calling the analyser directly, before any drop.
            Dim sExpected As String = form.FAnalizer(sFirst)
            ' The second dropped path is an empty temp file. The box must show only the first
            ' file's analysis.
            Drop(box, New DataObject(DataFormats.FileDrop, New String() {sFirst, TempFile(New Byte() {})}))
            Assert.Equal(sExpected, box.Text)
            ' A text drop must leave the box's text unchanged.
            Drop(box, New DataObject(DataFormats.Text, "words"))
            Assert.Equal(sExpected, box.Text)
        End Using
    End Sub
End Class
