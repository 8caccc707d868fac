Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    '注意:  以下為 Windows Form 設計工具所需的程序
    '可以使用 Windows Form 設計工具進行修改。
    '請不要使用程式碼編輯器進行修改。
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents CBTeacher As System.Windows.Forms.ComboBox
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents LBRec As System.Windows.Forms.ListBox
    Friend WithEvents BTInput As System.Windows.Forms.Button
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents LBInput As System.Windows.Forms.ListBox
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents Button1 As System.Windows.Forms.Button

    Private Sub InitializeComponent()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu()
        Me.MenuItem1 = New System.Windows.Forms.MenuItem()
        Me.MenuItem4 = New System.Windows.Forms.MenuItem()
        Me.MenuItem2 = New System.Windows.Forms.MenuItem()
        Me.MenuItem3 = New System.Windows.Forms.MenuItem()
        Me.CBTeacher = New System.Windows.Forms.ComboBox()
        Me.LBRec = New System.Windows.Forms.ListBox()
        Me.BTInput = New System.Windows.Forms.Button()
        Me.LBInput = New System.Windows.Forms.ListBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.MainMenu1.MenuItems.Add(Me.MenuItem1)
        Me.MenuItem1.MenuItems.Add(Me.MenuItem4)
        Me.MenuItem1.MenuItems.Add(Me.MenuItem2)
        Me.MenuItem1.MenuItems.Add(Me.MenuItem3)
        Me.MenuItem1.Text = "選單"
        Me.MenuItem4.Text = "上傳"
        Me.MenuItem2.Text = "存檔"
        Me.MenuItem3.Text = "離開"
        Me.CBTeacher.Location = New System.Drawing.Point(8, 8)
        Me.CBTeacher.Size = New System.Drawing.Size(160, 20)
        Me.LBRec.Location = New System.Drawing.Point(8, 32)
        Me.LBRec.Size = New System.Drawing.Size(224, 230)
        Me.BTInput.Location = New System.Drawing.Point(176, 8)
        Me.BTInput.Size = New System.Drawing.Size(24, 22)
        Me.BTInput.Text = "加"
        Me.LBInput.Location = New System.Drawing.Point(80, 32)
        Me.LBInput.Size = New System.Drawing.Size(152, 230)
        Me.LBInput.Visible = False
        Me.Button1.Location = New System.Drawing.Point(208, 8)
        Me.Button1.Size = New System.Drawing.Size(24, 22)
        Me.Button1.Text = "減"
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.LBInput)
        Me.Controls.Add(Me.BTInput)
        Me.Controls.Add(Me.LBRec)
        Me.Controls.Add(Me.CBTeacher)
        Me.Menu = Me.MainMenu1
        Me.Text = "教學紀錄"

    End Sub

End Class
