Partial Class Form1
    Inherits System.Windows.Forms.Form

    '窗體覆寫 Dispose 以清除元件清單.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    '為 Windows Form 設計工具所需的
    Private components As System.ComponentModel.IContainer

    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents CBTeacher As System.Windows.Forms.ComboBox
    Friend WithEvents LBInput As System.Windows.Forms.ListBox
    Friend WithEvents BTInput As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents LBRec As System.Windows.Forms.ListBox
    Friend WithEvents Opf As System.Windows.Forms.OpenFileDialog
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem

    '注意: 以下的程序為 Windows Form 設計工具所需的
    '可以使用 Windows Form 設計工具 進行修改.
    '請不要使用原始程式碼編輯器進行修改.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.CBTeacher = New System.Windows.Forms.ComboBox
        Me.BTInput = New System.Windows.Forms.Button
        Me.Button1 = New System.Windows.Forms.Button
        Me.LBRec = New System.Windows.Forms.ListBox
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.LBInput = New System.Windows.Forms.ListBox
        Me.Opf = New System.Windows.Forms.OpenFileDialog
        Me.SuspendLayout()
        '
        'CBTeacher
        '
        Me.CBTeacher.Location = New System.Drawing.Point(8, 16)
        Me.CBTeacher.Name = "CBTeacher"
        Me.CBTeacher.Size = New System.Drawing.Size(160, 20)
        Me.CBTeacher.TabIndex = 0
        Me.CBTeacher.Text = "ComboBox1"
        '
        'BTInput
        '
        Me.BTInput.Location = New System.Drawing.Point(192, 16)
        Me.BTInput.Name = "BTInput"
        Me.BTInput.Size = New System.Drawing.Size(24, 24)
        Me.BTInput.TabIndex = 1
        Me.BTInput.Text = "加"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(240, 16)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(24, 24)
        Me.Button1.TabIndex = 2
        Me.Button1.Text = "減"
        '
        'LBRec
        '
        Me.LBRec.ItemHeight = 12
        Me.LBRec.Location = New System.Drawing.Point(8, 56)
        Me.LBRec.Name = "LBRec"
        Me.LBRec.Size = New System.Drawing.Size(272, 208)
        Me.LBRec.TabIndex = 3
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1})
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 0
        Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem2, Me.MenuItem3, Me.MenuItem4, Me.MenuItem5})
        Me.MenuItem1.Text = "選單"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 0
        Me.MenuItem2.Text = "儲存檔案"
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 1
        Me.MenuItem3.Text = "資料上傳"
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = 2
        Me.MenuItem4.Text = "檔案上傳"
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = 3
        Me.MenuItem5.Text = "離開"
        '
        'LBInput
        '
        Me.LBInput.ItemHeight = 12
        Me.LBInput.Location = New System.Drawing.Point(112, 56)
        Me.LBInput.Name = "LBInput"
        Me.LBInput.Size = New System.Drawing.Size(168, 208)
        Me.LBInput.TabIndex = 4
        Me.LBInput.Visible = False
        '
        'Form1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 15)
        Me.ClientSize = New System.Drawing.Size(288, 273)
        Me.Controls.Add(Me.LBInput)
        Me.Controls.Add(Me.LBRec)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.BTInput)
        Me.Controls.Add(Me.CBTeacher)
        Me.Menu = Me.MainMenu1
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Form1"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub

End Class
