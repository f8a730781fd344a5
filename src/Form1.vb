' Identifies a file's type with the native tridlib.dll and shows the ranked matches in TextBox1.
' The file comes from the first command-line argument at load, or from the first file dropped on
' the text box. FAnalizer loads the definitions pack, submits the file, runs the analysis, then
' reads each result's type and extension. The calls must run in that order. The TrIDLib module
' declares the DLL entry points and a wrapper that trims the fixed-size string buffer TrID_GetInfo
' fills.
Imports System
Imports System.IO

Public Class Form1
    Private FileName As String

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error Resume Next
        ' Makes relative paths resolve against the executable's folder. With errors suppressed, a
        ' missing argument leaves the text box unchanged.
        Environment.CurrentDirectory = Path.GetDirectoryName(Environment.GetCommandLineArgs(0))
        FileName = Environment.GetCommandLineArgs(1)
        If FileName.Length <> 0 Then
            If File.Exists(FileName) Then TextBox1.Text = FAnalizer(FileName)
        End If
    End Sub

    Public Function FAnalizer(sFile As String) As String
        On Error Resume Next
        Dim sText As String = ""
        Dim sMsg As String = ""
        Dim i As Int32, j As Int32, ret As Int32

        ret = TrID_LoadDefsPack(Path.GetDirectoryName(Environment.GetCommandLineArgs(0)) & "\TrIDDefs.TRD")
        ret = TrID_LoadDefsPack("")
        ' Keeps only the text after the last backslash. A path without one yields LastIndexOf =
        ' -1, so the whole string is used.
        sMsg = "File: " & sFile.Substring(sFile.LastIndexOf("\") + 1) & ":" & vbNewLine
        ret = TrID_SubmitFileA(sFile)
        If ret <> 0 Then ret = TrID_Analyze
        ' Err.Number catches any failure that On Error Resume Next hid, such as a DLL call that
        ' threw.
        If ret <> 0 AndAlso Err.Number = 0 Then
            ' With RES_NUM at index 0, the call returns the number of results. Results are indexed
            ' from 1, so a count of 0 skips the loop and leaves only the header.
            j = TrID_GetInfoNET(TrID_Get.RES_NUM, 0, sText)
            For i = 1 To j
                ret = TrID_GetInfoNET(TrID_Get.RES_FILETYPE, i, sText)
                sMsg = sMsg & i.ToString & ":   " & sText
                ret = TrID_GetInfoNET(TrID_Get.RES_FILEEXT, i, sText)
                sMsg = sMsg & " (." & sText & ")" & vbNewLine
            Next
        Else
            sMsg = sMsg & "Error(s) occurred!" & vbNewLine
        End If
        Return sMsg
    End Function

    Private Sub TextBox1_DragDrop(sender As System.Object, e As System.Windows.Forms.DragEventArgs) Handles TextBox1.DragDrop
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Dim myFiles() As String
            myFiles = e.Data.GetData(DataFormats.FileDrop, True)
            ' Only the first of several dropped files is analyzed.
            TextBox1.Text = FAnalizer(myFiles(0))
        End If
    End Sub

    Private Sub TextBox1_DragEnter(sender As System.Object, e As System.Windows.Forms.DragEventArgs) Handles TextBox1.DragEnter
        ' Allows the drop for any data. The DragDrop handler then ignores anything that is not a
        ' file list.
        e.Effect = DragDropEffects.Link
    End Sub
End Class

Module TrIDLib
    'Декларации внешних функций TrID Lib
    Public Declare Function TrID_Analyze Lib "tridlib.dll" () As Int32
    Public Declare Function TrID_LoadDefsPack Lib "tridlib.dll" (ByVal sPath As String) As Int32
    Public Declare Function TrID_SubmitFileA Lib "tridlib.dll" (ByVal sFileName As String) As Int32
    Public Declare Function TrID_GetInfo Lib "tridlib.dll" (ByVal lInfoType As Int32, ByVal lInfoIdx As Int32, ByVal sTrIDRes As String) As Int32
    Public Declare Function TrID_SetDefsPack Lib "tridlib.dll" (ByVal lDefsPtr As Int32) As Int32

    'функция-обертка для TrID_GetInfo в .NET
    Public Function TrID_GetInfoNET(ByVal lInfoType As Int32, ByVal lInfoIdx As Int32, ByRef sRes As String) As Int32
        Dim ret As Int32
        Dim k As Int32
        ' Pre-fills a 4096-character buffer for the DLL to write its text into.
        sRes = Space$(4096)
        ret = TrID_GetInfo(lInfoType, lInfoIdx, sRes)
        'Обрезка буфера sRes по первой нулевой литере (k - индекс первого вхождения литеры Chr(0))
        k = sRes.IndexOf(Chr(0))
        sRes = sRes.Substring(0, k)
        Return ret
    End Function
    ' перечисления для доступа к DLL
    Public Enum TrID_Get
        'Constants for lInfoType for subsequent TrID_GetInfo calls
        RES_NUM = 1
        RES_FILETYPE = 2
        RES_FILEEXT = 3
        RES_POINTS = 4

        VER = 1001
        DEFSNUM = 1004

        'The following constants should be called with lInfoIdx set
        'to the definition number
        DEF_ID = 100
        DEF_FILESCANNED = 101
        DEF_AUTHORNAME = 102
        DEF_AUTHOREMAIL = 103
        DEF_AUTHORHOME = 104
        DEF_FILE = 105
        DEF_REMARK = 106
        DEF_RELURL = 107
        DEF_TAG = 108
        DEF_MIMETYPE = 109
        'To call these constants, first set lInfoIdx to the
        'definition number and then call with this lInfoType
        ISTEXT = 1005
        '1 if true, 0 if false
    End Enum
End Module
