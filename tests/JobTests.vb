Imports System.IO
Imports System.Net
Imports System.Reflection
Imports System.Text
Imports System.Windows.Forms
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives each program's Form1 as a user does. The two forms use the same control names, so one
''' test body serves both; the menu items that differ are passed in.
''' </summary>
Public Class JobTests
    ''' <summary>
    ''' Every list and record file in these tests is written and read back with this code page, so
    ''' the Chinese lines compare equal after the round trip.
    ''' </summary>
    Shared ReadOnly Big5 As Encoding = Encoding.GetEncoding(950)
    ' The upRec stand-in stores into "uploads" under the root it is started in.
    Shared ReadOnly Uploads As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../uploads"))

    ' A fresh folder with the teacher list 甲師, 乙師 and the given records of 甲師.
    Shared Function Folder(ParamArray records() As String) As String
        ' GetRandomFileName gives each call its own folder, so no test sees another test's list or
        ' record files.
        Dim dir As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(dir)
        ' The blank middle line is written on purpose: the start-up test expects exactly 甲師 and
        ' 乙師, so an empty line must not become a teacher.
        File.WriteAllText(Path.Combine(dir, "teacher.txt"), "甲師" & vbCrLf & vbCrLf & "乙師" & vbCrLf, Big5)
        File.WriteAllText(Path.Combine(dir, "input.txt"), "上課" & vbCrLf & vbCrLf & "開會" & vbCrLf, Big5)
        ' With no records given, no 甲師.txt is written at all, so the first teacher starts without
        ' a record file.
        If records.Length > 0 Then File.WriteAllLines(Path.Combine(dir, "甲師.txt"), records, Big5)
        Return dir
    End Function

    ' Creates the program's form as its Main does, points AppPath at dir, if given, and shows it.
    Shared Function Open(program As Type, Optional dir As String = Nothing) As Form
        ' Takes up the quit that an earlier Application.Exit left for the next message loop.
        Application.DoEvents()
        ' CreateInstance returns Object, and assigning it to a Form variable relies on VB's
        ' implicit conversion.
        Dim f As Form = Activator.CreateInstance(program)
        ' AppPath is set between construction and Show, so what the form reads once shown comes
        ' from dir; GetField returns Nothing for a missing field and the call then throws.
        If dir IsNot Nothing Then program.GetField("AppPath", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(f, dir)
        f.Show()
        Return f
    End Function

    ''' <summary>
    ''' Looks up a non-public instance property by name and returns it as Object, so callers use
    ''' late binding such as .Items or .PerformClick(); a wrong name makes GetProperty return
    ''' Nothing and the call throws.
    ''' </summary>
    Shared Function Part(f As Form, name As String) As Object
        Return f.GetType().GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)
    End Function

    ' Runs the action and answers the modal window it opens: the file dialog with "Open", a
    ' message box with OK. Returns the message shown.
    Shared Function Answer(action As Action) As String
        ' Stays Nothing when no message window was seen, which is what the SDRec start-up test
        ' asserts.
        Dim shown As String = Nothing
        ' A Windows Forms timer ticks on the UI thread inside the modal loop that action enters,
        ' so it can find and answer the window while action is still blocked.
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                For Each w As Form In Application.OpenForms
                    ' A window counts as a message box when it has a private msgbox_text field;
                    ' its text is read before the window is closed.
                    Dim field As FieldInfo = w.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                    If field IsNot Nothing Then
                        shown = field.GetValue(w)
                        w.Close()
                        Exit For
                    End If
                    ' Otherwise a Button captioned "Open" marks the file dialog; one click per
                    ' tick accepts the FileName set beforehand.
                    For Each c As Control In w.Controls
                        If TypeOf c Is Button AndAlso c.Text = "Open" Then
                            CType(c, Button).PerformClick()
                            Exit Sub
                        End If
                    Next
                Next
            End Sub
        ' Started before action, because action does not return until its modal window is
        ' answered.
        timer.Start()
        Try
            action()
        Finally
            ' Stopped in Finally so that a throwing action cannot leave the timer closing windows
            ' in later tests.
            timer.Stop()
        End Try
        Return shown
    End Function

    ' Answers as above while the service can't be reached.
    Shared Function Offline(action As Action) As String
        ' The default proxy is process-wide, so it is restored in Finally; otherwise every later
        ' upload would fail too.
        Dim proxy As IWebProxy = WebRequest.DefaultWebProxy
        ' Every web request now goes to a proxy at this address, so the call to the service fails.
        WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:9")
        Try
            Return Answer(action)
        Finally
            WebRequest.DefaultWebProxy = proxy
        End Try
    End Function

    ''' <summary>
    ''' Copies a ListBox or ComboBox item collection into a String array, so Assert.Equal compares
    ''' the contents in order.
    ''' </summary>
    Shared Function Lines(items As IEnumerable) As String()
        Return items.Cast(Of String)().ToArray()
    End Function

    <Theory>
    <InlineData(GetType(WREC.Form1))>
    <InlineData(GetType(SDRec.Form1))>
    Public Sub StartLoadsTeachersPhrasesAndFirstTeachersRecords(program As Type)
        ' Only 甲師 has a record file here; the first teacher is selected at start, and its one
        ' record shows.
        Dim f As Form = Open(program, Folder("08:00:00 上課"))
        Assert.Equal({"甲師", "乙師"}, Lines(Part(f, "CBTeacher").Items))
        Assert.Equal("甲師", Part(f, "CBTeacher").SelectedItem)
        Assert.Equal({"上課", "開會"}, Lines(Part(f, "LBInput").Items))
        Assert.Equal({"08:00:00 上課"}, Lines(Part(f, "LBRec").Items))
        f.Close()
    End Sub

    <Theory>
    <InlineData(GetType(WREC.Form1), "teacher.txt")>
    <InlineData(GetType(WREC.Form1), "input.txt")>
    <InlineData(GetType(SDRec.Form1), "teacher.txt")>
    <InlineData(GetType(SDRec.Form1), "input.txt")>
    Public Sub StartWithoutAListFileSaysSoAndCloses(program As Type, missing As String)
        Dim dir As String = Folder()
        ' With one list file gone, the form must report the missing file and close rather than
        ' stay open.
        File.Delete(Path.Combine(dir, missing))
        Dim shown As String = Answer(
            Sub()
                Try
                    ' Open runs inside Answer because the message box is modal and would block
                    ' Show.
                    Open(program, dir)
                Catch ex As NullReferenceException
                    ' Mono's form goes on to set up its menu after Application.Exit has closed it.
                End Try
            End Sub)
        Assert.Equal("file not exist", shown)
        Assert.DoesNotContain(Application.OpenForms.Cast(Of Form)(), Function(w) w.GetType() Is program)
    End Sub

    ' SDRec's own AppPath is its exe's folder, where the build puts the shipped teacher.txt.
    <Fact>
    Public Sub SDRecStartsWithTheFilesBesideItsExe()
        Dim f As Form = Nothing
        ' No dir is given, so AppPath keeps the form's own value; Null asserts that no message box
        ' appeared.
        Assert.Null(Answer(Sub() f = Open(GetType(SDRec.Form1))))
        Assert.Equal("王老師", Part(f, "CBTeacher").SelectedItem)
        f.Close()
    End Sub

    <Theory>
    <InlineData(GetType(WREC.Form1))>
    <InlineData(GetType(SDRec.Form1))>
    Public Sub AddShowsPhrasesAndAddsTheTimedPhrase(program As Type)
        Dim f As Form = Open(program, Folder())
        Dim phrases As ListBox = Part(f, "LBInput")
        Part(f, "BTInput").PerformClick()
        Assert.True(phrases.Visible)
        ' The hour is read before selecting; a run that crosses the hour boundary could fail the
        ' StartsWith check.
        Dim hour As String = Now.ToString("HH")
        ' Selecting a phrase is what adds it and hides the list; index 1 picks 開會.
        phrases.SelectedIndex = 1
        Assert.False(phrases.Visible)
        Dim rec As String = Lines(Part(f, "LBRec").Items).Single()
        Assert.Matches("^\d\d:\d\d:\d\d 開會$", rec)
        Assert.StartsWith(hour & ":", rec)
        f.Close()
    End Sub

    <Theory>
    <InlineData(GetType(WREC.Form1))>
    <InlineData(GetType(SDRec.Form1))>
    Public Sub RemoveTakesOutOnlyTheSelectedRecord(program As Type)
        Dim f As Form = Open(program, Folder("a", "b"))
        Dim recs As ListBox = Part(f, "LBRec")
        ' With no selection, a remove click must leave both records.
        recs.SelectedIndex = -1
        Part(f, "Button1").PerformClick()
        Assert.Equal({"a", "b"}, Lines(recs.Items))
        recs.SelectedIndex = 0
        Part(f, "Button1").PerformClick()
        Assert.Equal({"b"}, Lines(recs.Items))
        f.Close()
    End Sub

    <Theory>
    <InlineData(GetType(WREC.Form1))>
    <InlineData(GetType(SDRec.Form1))>
    Public Sub SwitchSavesANonEmptyListAndLoadsTheNewTeacher(program As Type)
        Dim dir As String = Folder("舊紀錄")
        File.WriteAllLines(Path.Combine(dir, "乙師.txt"), {"乙紀錄"}, Big5)
        Dim f As Form = Open(program, dir)
        Dim recs As ListBox = Part(f, "LBRec")
        recs.SelectedIndex = 0
        Part(f, "Button1").PerformClick()
        ' 甲師's list is empty after the removal, so the switch must not overwrite 甲師.txt.
        Part(f, "CBTeacher").SelectedIndex = 1
        ' The emptied list saved nothing: 甲師's file is as it was.
        Assert.Equal({"舊紀錄"}, File.ReadAllLines(Path.Combine(dir, "甲師.txt"), Big5))
        Assert.Equal({"乙紀錄"}, Lines(recs.Items))
        ' An item added straight to Items still makes the list non-empty, so the next switch saves
        ' it.
        recs.Items.Add("新紀錄")
        Part(f, "CBTeacher").SelectedIndex = 0
        ' Switching back writes 乙師's whole list, then loads 甲師's untouched file.
        Assert.Equal({"乙紀錄", "新紀錄"}, File.ReadAllLines(Path.Combine(dir, "乙師.txt"), Big5))
        Assert.Equal({"舊紀錄"}, Lines(recs.Items))
        f.Close()
    End Sub

    <Theory>
    <InlineData(GetType(WREC.Form1))>
    <InlineData(GetType(SDRec.Form1))>
    Public Sub SaveOverwritesTheTeachersFile(program As Type)
        Dim dir As String = Folder("a", "b")
        Dim f As Form = Open(program, dir)
        Dim recs As ListBox = Part(f, "LBRec")
        recs.SelectedIndex = 0
        Part(f, "Button1").PerformClick()
        ' After removing "a", saving must overwrite 甲師.txt rather than append to it.
        Part(f, "MenuItem2").PerformClick()
        Assert.Equal({"b"}, File.ReadAllLines(Path.Combine(dir, "甲師.txt"), Big5))
        f.Close()
    End Sub

    <Theory>
    <InlineData(GetType(WREC.Form1), "MenuItem3")>
    <InlineData(GetType(SDRec.Form1), "MenuItem4")>
    Public Sub UploadSendsTheRecordsOrSaysItFailed(program As Type, upload As String)
        Dim stored As String = Path.Combine(Uploads, "甲師.txt")
        ' Deleting first makes sure the content checked below was written by this upload.
        File.Delete(stored)
        Dim f As Form = Open(program, Folder("a", "b"))
        Assert.Equal("上傳OK!", Answer(Sub() Part(f, upload).PerformClick()))
        ' Each record is followed by "<br>", the last one too: "a" and "b" give "a<br>b<br>".
        Assert.Equal("a<br>b<br>", File.ReadAllText(stored))
        ' The same click, with the proxy redirected, must report failure rather than throw.
        Assert.Equal("上傳失敗!", Offline(Sub() Part(f, upload).PerformClick()))
        f.Close()
    End Sub

    <Fact>
    Public Sub FileUploadSendsTheBytesUnderTheBareNameOrSaysItFailed()
        Dim dir As String = Folder()
        Dim picked As String = Path.Combine(dir, "up.dat")
        File.WriteAllBytes(picked, {0, 1, 2, 250})
        File.Delete(Path.Combine(Uploads, "up.dat"))
        Dim f As Form = Open(GetType(WREC.Form1), dir)
        ' FileName is set before the click, so the dialog's Open accepts this path.
        Part(f, "Opf").FileName = picked
        ' Only the bare name up.dat reaches the service, not the temp folder path.
        Assert.Equal("ok to upfile:up.dat", Answer(Sub() Part(f, "MenuItem4").PerformClick()))
        ' The stored bytes must match the picked file exactly, including the byte above 127.
        Assert.Equal(New Byte() {0, 1, 2, 250}, File.ReadAllBytes(Path.Combine(Uploads, "up.dat")))
        Assert.Equal("upfile fail", Offline(Sub() Part(f, "MenuItem4").PerformClick()))
        f.Close()
    End Sub

    <Theory>
    <InlineData(GetType(WREC.Form1), "MenuItem5")>
    <InlineData(GetType(SDRec.Form1), "MenuItem3")>
    Public Sub ExitClosesTheProgram(program As Type, leave As String)
        Dim f As Form = Open(program, Folder())
        Part(f, leave).PerformClick()
        ' After the exit item, the form is no longer visible.
        Assert.False(f.Visible)
    End Sub
End Class
