<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form4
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
    Friend WithEvents ListView1 As System.Windows.Forms.ListView

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ListView1 = New System.Windows.Forms.ListView
        Me.SuspendLayout()
        '
        'ListView1
        '
        Me.ListView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView1.FullRowSelect = True
        Me.ListView1.GridLines = True
        Me.ListView1.Name = "ListView1"
        Me.ListView1.TabIndex = 0
        Me.ListView1.View = System.Windows.Forms.View.Details
        Me.ListView1.Columns.Add("項目名", 160, System.Windows.Forms.HorizontalAlignment.Left)
        Me.ListView1.Columns.Add("データ型", 110, System.Windows.Forms.HorizontalAlignment.Left)
        Me.ListView1.Columns.Add("長さ", 60, System.Windows.Forms.HorizontalAlignment.Right)
        Me.ListView1.Columns.Add("精度", 60, System.Windows.Forms.HorizontalAlignment.Right)
        Me.ListView1.Columns.Add("位取り", 60, System.Windows.Forms.HorizontalAlignment.Right)
        Me.ListView1.Columns.Add("NULL", 50, System.Windows.Forms.HorizontalAlignment.Center)
        '
        'Form4
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(520, 360)
        Me.Controls.Add(Me.ListView1)
        Me.Name = "Form4"
        Me.Text = "Form4"
        Me.ResumeLayout(False)

    End Sub

End Class
