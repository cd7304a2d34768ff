<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem11 As System.Windows.Forms.MenuItem
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
    Friend WithEvents PageSetupDialog1 As System.Windows.Forms.PageSetupDialog
    Friend WithEvents PageSetupDialog2 As System.Windows.Forms.PageSetupDialog
    Friend WithEvents PrintPreviewDialog1 As System.Windows.Forms.PrintPreviewDialog

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.MainMenu1 = New System.Windows.Forms.MainMenu(Me.components)
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.MenuItem11 = New System.Windows.Forms.MenuItem
        Me.TreeView1 = New System.Windows.Forms.TreeView
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.ListView1 = New System.Windows.Forms.ListView
        Me.ListView2 = New System.Windows.Forms.ListView
        Me.ListView3 = New System.Windows.Forms.ListView
        Me.ListView4 = New System.Windows.Forms.ListView
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.RadioButton1 = New System.Windows.Forms.RadioButton
        Me.RadioButton2 = New System.Windows.Forms.RadioButton
        Me.ComboBox3 = New System.Windows.Forms.ComboBox
        Me.ComboBox4 = New System.Windows.Forms.ComboBox
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button3 = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.ComboBox1 = New System.Windows.Forms.ComboBox
        Me.ComboBox2 = New System.Windows.Forms.ComboBox
        Me.Button4 = New System.Windows.Forms.Button
        Me.Button5 = New System.Windows.Forms.Button
        Me.Button6 = New System.Windows.Forms.Button
        Me.Button7 = New System.Windows.Forms.Button
        Me.Button8 = New System.Windows.Forms.Button
        Me.Button9 = New System.Windows.Forms.Button
        Me.Button10 = New System.Windows.Forms.Button
        Me.Button11 = New System.Windows.Forms.Button
        Me.Button12 = New System.Windows.Forms.Button
        Me.Button13 = New System.Windows.Forms.Button
        Me.Button14 = New System.Windows.Forms.Button
        Me.Button15 = New System.Windows.Forms.Button
        Me.Button16 = New System.Windows.Forms.Button
        Me.Button17 = New System.Windows.Forms.Button
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument
        Me.PrintDocument2 = New System.Drawing.Printing.PrintDocument
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog
        Me.PrintDialog2 = New System.Windows.Forms.PrintDialog
        Me.PageSetupDialog1 = New System.Windows.Forms.PageSetupDialog
        Me.PageSetupDialog2 = New System.Windows.Forms.PageSetupDialog
        Me.PrintPreviewDialog1 = New System.Windows.Forms.PrintPreviewDialog
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1, Me.MenuItem3, Me.MenuItem4, Me.MenuItem5, Me.MenuItem11})
        Me.MenuItem1.Index = 0
        Me.MenuItem1.Text = "終了"
        Me.MenuItem3.Index = 1
        Me.MenuItem3.Text = "ログイン"
        Me.MenuItem4.Index = 2
        Me.MenuItem4.Text = "ログアウト"
        Me.MenuItem5.Index = 3
        Me.MenuItem5.Text = "接続状況"
        Me.MenuItem11.Index = 4
        Me.MenuItem11.Text = "解説"
        '
        'Toolbar: Button8 to Button17 on the top row, laid out by ButtonSet1 and ButtonSet2;
        'the graph views' own controls and the status line Label4 on the second row.
        '
        Me.Button8.Location = New System.Drawing.Point(0, 2)
        Me.Button9.Location = New System.Drawing.Point(70, 2)
        Me.Button10.Location = New System.Drawing.Point(140, 2)
        Me.Button11.Location = New System.Drawing.Point(210, 2)
        Me.Button12.Location = New System.Drawing.Point(280, 2)
        Me.Button13.Location = New System.Drawing.Point(350, 2)
        Me.Button14.Location = New System.Drawing.Point(420, 2)
        Me.Button15.Location = New System.Drawing.Point(490, 2)
        Me.Button16.Location = New System.Drawing.Point(560, 2)
        Me.Button17.Location = New System.Drawing.Point(630, 2)
        Me.Button4.Location = New System.Drawing.Point(0, 30)
        Me.ComboBox1.Location = New System.Drawing.Point(95, 31)
        Me.ComboBox1.Size = New System.Drawing.Size(150, 20)
        Me.ComboBox2.Location = New System.Drawing.Point(250, 31)
        Me.ComboBox2.Size = New System.Drawing.Size(300, 20)
        Me.Button5.Location = New System.Drawing.Point(555, 30)
        Me.Button6.Location = New System.Drawing.Point(650, 30)
        Me.Button6.Text = "戻る"
        Me.Button7.Location = New System.Drawing.Point(745, 30)
        For Each b As System.Windows.Forms.Button In New System.Windows.Forms.Button() {Me.Button4, Me.Button5, Me.Button6, Me.Button7, Me.Button8, Me.Button9, Me.Button10, Me.Button11, Me.Button12, Me.Button13, Me.Button14, Me.Button15, Me.Button16, Me.Button17}
            b.Size = New System.Drawing.Size(90, 24)
            b.Visible = False
        Next
        Me.Label3.Location = New System.Drawing.Point(910, 6)
        Me.Label3.Size = New System.Drawing.Size(346, 20)
        Me.Label3.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.0!, System.Drawing.FontStyle.Bold)
        Me.Label4.Location = New System.Drawing.Point(850, 34)
        Me.Label4.Size = New System.Drawing.Size(391, 20)
        Me.Label4.ForeColor = System.Drawing.Color.DarkRed
        '
        'TreeView1
        '
        Me.TreeView1.Location = New System.Drawing.Point(0, 56)
        Me.TreeView1.Size = New System.Drawing.Size(146, 936)
        '
        'Panel1: the views' lists and labels
        '
        Me.Panel1.AutoScroll = True
        Me.Panel1.Location = New System.Drawing.Point(146, 56)
        Me.Panel1.Size = New System.Drawing.Size(1110, 936)
        Me.Panel1.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.Label2, Me.Label5, Me.Label6, Me.Label7, Me.ListView1, Me.ListView2, Me.ListView3, Me.ListView4, Me.ProgressBar1, Me.RadioButton1, Me.RadioButton2, Me.ComboBox3, Me.ComboBox4, Me.TextBox1, Me.Button1, Me.Button2, Me.Button3})
        Me.Label1.Location = New System.Drawing.Point(40, 16)
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Label2.Location = New System.Drawing.Point(200, 20)
        Me.Label2.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(760, 8)
        Me.Label5.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(40, 450)
        Me.Label6.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(40, 470)
        Me.Label7.AutoSize = True
        For Each lv As System.Windows.Forms.ListView In New System.Windows.Forms.ListView() {Me.ListView1, Me.ListView2, Me.ListView3, Me.ListView4}
            lv.View = System.Windows.Forms.View.Details
            lv.GridLines = True
            lv.Visible = False
        Next
        Me.ListView1.Location = New System.Drawing.Point(40, 50)
        Me.ListView1.Size = New System.Drawing.Size(1000, 380)
        Me.ListView2.Location = New System.Drawing.Point(40, 480)
        Me.ListView2.Size = New System.Drawing.Size(1000, 380)
        Me.ListView3.Location = New System.Drawing.Point(20, 50)
        Me.ListView3.Size = New System.Drawing.Size(990, 400)
        Me.ListView4.Location = New System.Drawing.Point(20, 480)
        Me.ListView4.Size = New System.Drawing.Size(990, 380)
        Me.ProgressBar1.Location = New System.Drawing.Point(20, 830)
        Me.ProgressBar1.Size = New System.Drawing.Size(600, 20)
        Me.RadioButton1.Location = New System.Drawing.Point(550, 90)
        Me.RadioButton1.Size = New System.Drawing.Size(120, 22)
        Me.RadioButton1.Text = "表"
        Me.RadioButton2.Location = New System.Drawing.Point(550, 114)
        Me.RadioButton2.Size = New System.Drawing.Size(120, 22)
        Me.RadioButton2.Text = "索引"
        Me.ComboBox3.Location = New System.Drawing.Point(40, 90)
        Me.ComboBox3.Size = New System.Drawing.Size(200, 20)
        Me.ComboBox4.Location = New System.Drawing.Point(260, 90)
        Me.ComboBox4.Size = New System.Drawing.Size(200, 20)
        Me.TextBox1.Location = New System.Drawing.Point(10, 490)
        Me.TextBox1.Size = New System.Drawing.Size(1050, 400)
        Me.TextBox1.Multiline = True
        Me.TextBox1.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.Button1.Location = New System.Drawing.Point(40, 150)
        Me.Button2.Location = New System.Drawing.Point(130, 150)
        Me.Button3.Location = New System.Drawing.Point(220, 150)
        '
        'PictureBox1: the graph views draw here once the tree and Panel1 are shrunk to nothing.
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.White
        Me.PictureBox1.Location = New System.Drawing.Point(0, 56)
        Me.PictureBox1.Size = New System.Drawing.Size(1256, 1200)
        '
        'Timer1, Timer2
        '
        Me.Timer1.Interval = 3000
        Me.Timer2.Interval = 3000
        '
        'PrintDocument2: the A4 landscape (横) reports
        '
        Me.PrintDocument2.DefaultPageSettings.Landscape = True
        '
        'PrintPreviewDialog1
        '
        Me.PrintPreviewDialog1.Document = Me.PrintDocument1
        '
        'Form1: only the 1200-px PictureBox1 runs past the client area, so the form scrolls only
        'vertically; the rest stays left of the scroll bar (x < 1256) and above y = 992, so the
        'focused control is always in view and the form never scrolls by itself.
        '
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(1272, 992)
        Me.Controls.Add(Me.TreeView1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Button4, Me.Button5, Me.Button6, Me.Button7, Me.Button8, Me.Button9, Me.Button10, Me.Button11, Me.Button12, Me.Button13, Me.Button14, Me.Button15, Me.Button16, Me.Button17, Me.ComboBox1, Me.ComboBox2, Me.Label3, Me.Label4})
        Me.Controls.Add(Me.PictureBox1)
        Me.Menu = Me.MainMenu1
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Text = "ORADOTNET  オラクル・グラフィックス ＆ モニター"
        Me.Panel1.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
