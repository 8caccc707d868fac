' Keeps a per-teacher list of timestamped records: at load it fills the teacher combo box and the
' entry pick list from two text files beside the executable, and picking an entry adds a timed
' line to LBRec. Each teacher's records live in a file named after that teacher. Switching teacher
' saves the current list, clears it and loads the new teacher's file, so nowTeacher must always
' name the teacher whose records are shown. Records can also be saved from the menu or uploaded as
' one string through upRec.
Imports System.IO
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        '此為 Windows Form 設計工具所需的呼叫。
        InitializeComponent()

        '在 InitializeComponent() 呼叫之後加入任何建構函式程式碼
    End Sub

    Public Shared Sub Main()
        Application.Run(New Form1())
    End Sub

#Region "宣告變數"

    ''' <summary>
    ''' Folder of the running assembly, taken from its CodeBase URI as a local path; every file read
    ''' or written here is resolved against it.
    ''' </summary>
    Dim AppPath As String = Path.GetDirectoryName(New Uri(Reflection.Assembly.GetExecutingAssembly.GetName.CodeBase).LocalPath)
    Dim nowTeacher As String

#End Region

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Both files must exist, otherwise the form exits; all files here use code page 950.
        If File.Exists(AppPath + "\teacher.txt") AndAlso File.Exists(AppPath + "\input.txt") Then
            Dim fs As StreamReader = New StreamReader(AppPath + "\teacher.txt", System.Text.Encoding.GetEncoding(950))
            Dim lineRead As String
            Dim fs2 As StreamReader
            Dim lineRead2 As String

            ' Peek returns -1 at end of file, which ends the loop; blank lines are skipped.
            While fs.Peek() > 0
                lineRead = fs.ReadLine()
                If lineRead.Trim() = "" Then Continue While
                CBTeacher.Items.Add(lineRead)
            End While
            fs.Close()

            fs2 = New StreamReader(AppPath + "\input.txt", System.Text.Encoding.GetEncoding(950))
            While fs2.Peek() > 0
                lineRead2 = fs2.ReadLine()
                If lineRead2.Trim() = "" Then Continue While
                LBInput.Items.Add(lineRead2)
            End While
            fs2.Close()

            ' Selecting index 0 raises CBTeacher_SelectedIndexChanged, which loads that teacher's
            ' records, so teacher.txt needs at least one non-blank line.
            CBTeacher.SelectedIndex = 0
            nowTeacher = CStr(CBTeacher.SelectedItem)
        Else
            MsgBox("file not exist")
            Application.Exit()
        End If
    End Sub

    Private Sub BTInput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTInput.Click
        LBInput.Visible = True
    End Sub

    Private Sub LBInput_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LBInput.SelectedIndexChanged
        ' "HH" is a 24-hour clock, so 14:05:09 is stored as "14:05:09 " followed by the chosen item.
        LBRec.Items.Add(Now.ToString("HH:mm:ss") & " " & LBInput.SelectedItem)
        LBInput.Visible = False
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If Me.LBRec.SelectedIndex >= 0 Then
            Me.LBRec.Items.RemoveAt(Me.LBRec.SelectedIndex)
            ' Leaves nothing selected, so a repeated click removes nothing until another record is
            ' picked.
            Me.LBRec.SelectedIndex = -1
        End If
    End Sub

    Private Sub MenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem3.Click
        Application.Exit()
    End Sub

    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        saveRec(nowTeacher)
    End Sub

    ''' <summary>
    ''' Overwrites the teacher's file with one line per record; an empty list writes an empty file,
    ''' and a blank name writes nothing.
    ''' </summary>
    Public Sub saveRec(ByVal teacher As String)
        If teacher.Trim() = "" Then Exit Sub
        Dim fs As StreamWriter
        Dim count As Integer
        fs = New StreamWriter(AppPath + "\" + teacher + ".txt", False, System.Text.Encoding.GetEncoding(950))
        For count = 0 To Me.LBRec.Items.Count - 1
            fs.WriteLine(LBRec.Items(count).ToString())
        Next
        fs.Close()
    End Sub

    ''' <summary>
    ''' Appends without clearing LBRec, so callers clear it first; a teacher with no file adds
    ''' nothing.
    ''' </summary>
    Public Sub loadRec(ByVal teacher As String)
        If File.Exists(AppPath + "\" + teacher + ".txt") = False Then Exit Sub
        Dim fs As StreamReader
        Dim lineRead As String
        fs = New StreamReader(AppPath + "\" + teacher + ".txt", System.Text.Encoding.GetEncoding(950))
        While fs.Peek() > 0
            lineRead = fs.ReadLine()
            If lineRead.Trim() = "" Then Continue While
            LBRec.Items.Add(lineRead)
        End While
        fs.Close()
    End Sub

    Private Sub CBTeacher_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBTeacher.SelectedIndexChanged
        ' Saves before nowTeacher changes so the records go to the old teacher's file; an empty
        ' list is not saved, leaving that file as it was.
        If Me.LBRec.Items.Count > 0 Then
            saveRec(nowTeacher)
            Me.LBRec.Items.Clear()
        End If
        nowTeacher = CStr(CBTeacher.SelectedItem)
        loadRec(nowTeacher)
    End Sub

    Private Sub MenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem4.Click
        Dim i As Integer
        Dim content As String

        Dim svc As New SDRec.tw.edu.jaltetor.cylerel.upRec
        content = ""
        For i = 0 To Me.LBRec.Items.Count - 1
            ' Records "a" and "b" are sent as "a<br>b<br>"; an empty list sends an empty string.
            content &= Me.LBRec.Items(i) & "<br>"
        Next

        ' Any exception shows the failure message; the Integer that upLoad returns is not checked.
        Try
            svc.upLoad(nowTeacher, content)
            MsgBox("上傳OK!")
        Catch err As Exception
            MsgBox("上傳失敗!")
        End Try

    End Sub

End Class
