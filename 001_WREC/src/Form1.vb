' Records timestamped entries for whichever teacher is picked in CBTeacher, and keeps each
' teacher's entries in a separate text file in the startup folder. At load, teacher.txt fills
' CBTeacher and input.txt fills LBInput, the list of entries to choose from. Picking an entry
' appends a timestamped line to LBRec. Changing the teacher first saves the shown list under
' nowTeacher, then loads the new teacher's file. Menu items save the list, send it to the upRec
' web service as one string, or send a chosen file's bytes there.
Imports System.IO
Imports WREC.tw.edu.jaltetor.cylerel
Public Class Form1

    Public Sub New()
        MyBase.New()

        '這個呼叫是 Windows Form 設計工具所需的.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Every data file is read from and written to the folder the executable started from.
    ''' </summary>
    Dim AppPath As String = Application.StartupPath
    ''' <summary>
    ''' Holds the teacher whose records LBRec is showing, so a teacher change can save under the old
    ''' name before this is updated.
    ''' </summary>
    Dim nowTeacher As String

    '應用程式的主要進入點.
    <STAThread()> Shared Sub Main()
        Application.Run(New Form1)
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Startup depends on teacher.txt and input.txt; without either the form shows a message and
        ' the application exits.
        If File.Exists(AppPath & "\teacher.txt") AndAlso File.Exists(AppPath & "\input.txt") Then
            ' Code page 950 is used for every read and write here, so saved record files load back
            ' with the same encoding.
            Dim tr As New StreamReader(AppPath & "\teacher.txt", System.Text.Encoding.GetEncoding(950))
            Dim sval As String

            ' Reading stops once Peek is no longer positive, and lines that trim to empty are
            ' skipped.
            While tr.Peek > 0
                sval = tr.ReadLine
                If sval.Trim <> "" Then
                    CBTeacher.Items.Add(sval)
                End If
            End While
            tr.Close()
            tr = New StreamReader(AppPath & "\input.txt", System.Text.Encoding.GetEncoding(950))
            While tr.Peek > 0
                sval = tr.ReadLine
                If sval.Trim <> "" Then
                    LBInput.Items.Add(sval)
                End If
            End While
            tr.Close()
            ' Setting index 0 raises CBTeacher_SelectedIndexChanged while nowTeacher is still
            ' Nothing. LBRec is empty at that point, so nothing is saved and the first teacher's
            ' records are loaded.
            CBTeacher.SelectedIndex = 0
            nowTeacher = CBTeacher.SelectedItem
        Else
            MsgBox("file not exist")
            Application.Exit()
        End If
    End Sub

    Private Sub BTInput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTInput.Click
        ' LBInput works as a pop-up picker: this shows it, and choosing an entry hides it again.
        LBInput.Visible = True
    End Sub

    Private Sub LBInput_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LBInput.SelectedIndexChanged
        ' "HH" is a 24-hour clock, so 14:05:09 is stored as "14:05:09".
        LBRec.Items.Add(Now.ToString("HH:mm:ss") & " " & LBInput.SelectedItem)
        LBInput.Visible = False
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If LBRec.SelectedIndex >= 0 Then
            LBRec.Items.RemoveAt(LBRec.SelectedIndex)
            ' Clears whatever selection is left after the removal, so deleting another line needs
            ' a fresh selection.
            LBRec.SelectedIndex = -1
        End If
    End Sub

    ''' <summary>
    ''' Overwrites "&lt;teacher&gt;.txt" (append is False) with one line per LBRec item. A blank
    ''' name writes nothing.
    ''' </summary>
    Sub saveRec(ByVal teacher As String)
        If teacher.Trim = "" Then
            Exit Sub
        End If
        Dim tw As New StreamWriter(AppPath & "\" & teacher & ".txt", False, System.Text.Encoding.GetEncoding(950))
        For i As Integer = 0 To LBRec.Items.Count - 1
            tw.WriteLine(LBRec.Items.Item(i).ToString)
        Next
        tw.Close()
    End Sub

    ''' <summary>
    ''' Appends to LBRec without clearing it, so callers clear it first. If the file is missing, the
    ''' list is left unchanged.
    ''' </summary>
    Sub loadRec(ByVal teacher As String)
        If File.Exists(AppPath & "\" & teacher & ".txt") Then
            Dim tr As New StreamReader(AppPath & "\" & teacher & ".txt", System.Text.Encoding.GetEncoding(950))
            Dim sval As String

            While tr.Peek > 0
                sval = tr.ReadLine
                If sval.Trim <> "" Then
                    LBRec.Items.Add(sval)
                End If
            End While
            tr.Close()
        End If
    End Sub

    Private Sub CBTeacher_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBTeacher.SelectedIndexChanged


        ' Saves only when there are records, so moving away from an empty list leaves that
        ' teacher's existing file untouched.
        If LBRec.Items.Count > 0 Then
            saveRec(nowTeacher)
            LBRec.Items.Clear()
        End If
        nowTeacher = CBTeacher.SelectedItem
        loadRec(nowTeacher)

    End Sub

    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        ' Unlike a teacher change, this also saves when LBRec is empty, leaving an empty file.
        saveRec(nowTeacher)

    End Sub

    Private Sub MenuItem5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem5.Click
        Application.Exit()
    End Sub
    Private Sub MenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem3.Click
        Dim svc As New upRec
        Dim allrec As String = ""
        For i As Integer = 0 To LBRec.Items.Count - 1
            ' Every item is followed by "<br>", so the items "a" and "b" become "a<br>b<br>".
            allrec &= LBRec.Items.Item(i) & "<br>"
        Next
        Try
            ' The returned Integer is not checked here; only an exception is reported as a
            ' failure.
            svc.upLoad(nowTeacher, allrec)
            MsgBox("上傳OK!")
        Catch ex As System.Exception
            MsgBox("上傳失敗!")
        End Try
    End Sub

    Private Sub MenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem4.Click
        If Opf.ShowDialog = DialogResult.OK Then
            ' Keeps only the part after the last directory separator, e.g. "/data/a.txt" gives "a.txt".
            Dim Pos As Integer = Opf.FileName.LastIndexOf(Path.DirectorySeparatorChar) '取得最後一個目錄分隔字元的位置
            Dim FName As String = Opf.FileName.Substring(Pos + 1) '取得檔案名稱
            Dim FData() As Byte '儲存檔案內容的byte()
            Dim fs As FileStream '檔案的FileStram
            fs = New FileStream(Opf.FileName, FileMode.Open, FileAccess.Read) '利用Strem開啟檔案
            Dim br As BinaryReader
            br = New BinaryReader(fs) '將檔案內容載入BinaryReader
            ' Reads the whole file into memory in one call, using the stream length as the byte
            ' count.
            FData = br.ReadBytes(fs.Length) '將所有內容透過ReadBytes()可指定讀取長度的多載function，讀到FData這個array()中
            fs.Close() '將FileStream關閉
            Dim svc As New upRec
            ' Only a return of 0 counts as success; an exception from the call is a failure too.
            Try
                If svc.upFile(FData, FName) = 0 Then
                    MsgBox("ok to upfile:" & FName)
                Else
                    MsgBox("upfile fail")
                End If
            Catch ex As System.Exception
                MsgBox("upfile fail")
            End Try
        End If

    End Sub
End Class
