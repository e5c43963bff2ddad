Namespace BookMaker
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CssInfoForm
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.LabelCssName = New System.Windows.Forms.Label()
        Me.TextBoxCssName = New System.Windows.Forms.TextBox()
        Me.LabelCssFile = New System.Windows.Forms.Label()
        Me.TextBoxCssFile = New System.Windows.Forms.TextBox()
        Me.LabelCssAuthor = New System.Windows.Forms.Label()
        Me.TextBoxCssAuthor = New System.Windows.Forms.TextBox()
        Me.LabelCssVer = New System.Windows.Forms.Label()
        Me.TextBoxCssVer = New System.Windows.Forms.TextBox()
        Me.LabelCssDate = New System.Windows.Forms.Label()
        Me.TextBoxCssDate = New System.Windows.Forms.TextBox()
        Me.LabelCssNote = New System.Windows.Forms.Label()
        Me.TextBoxCssNote = New System.Windows.Forms.TextBox()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.LabelCssName, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.TextBoxCssName, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelCssFile, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.TextBoxCssFile, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelCssAuthor, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.TextBoxCssAuthor, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelCssVer, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.TextBoxCssVer, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelCssDate, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.TextBoxCssDate, 1, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelCssNote, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.TextBoxCssNote, 1, 5)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(10, 10)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 6
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(380, 168)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'LabelCssName
        '
        Me.LabelCssName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelCssName.Name = "LabelCssName"
        Me.LabelCssName.Text = "Name:"
        Me.LabelCssName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxCssName
        '
        Me.TextBoxCssName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxCssName.Name = "TextBoxCssName"
        Me.TextBoxCssName.TabIndex = 0
        '
        'LabelCssFile
        '
        Me.LabelCssFile.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelCssFile.Name = "LabelCssFile"
        Me.LabelCssFile.Text = "File:"
        Me.LabelCssFile.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxCssFile
        '
        Me.TextBoxCssFile.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxCssFile.Name = "TextBoxCssFile"
        Me.TextBoxCssFile.TabIndex = 1
        '
        'LabelCssAuthor
        '
        Me.LabelCssAuthor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelCssAuthor.Name = "LabelCssAuthor"
        Me.LabelCssAuthor.Text = "Author:"
        Me.LabelCssAuthor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxCssAuthor
        '
        Me.TextBoxCssAuthor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxCssAuthor.Name = "TextBoxCssAuthor"
        Me.TextBoxCssAuthor.TabIndex = 2
        '
        'LabelCssVer
        '
        Me.LabelCssVer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelCssVer.Name = "LabelCssVer"
        Me.LabelCssVer.Text = "Version:"
        Me.LabelCssVer.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxCssVer
        '
        Me.TextBoxCssVer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxCssVer.Name = "TextBoxCssVer"
        Me.TextBoxCssVer.TabIndex = 3
        '
        'LabelCssDate
        '
        Me.LabelCssDate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelCssDate.Name = "LabelCssDate"
        Me.LabelCssDate.Text = "Date:"
        Me.LabelCssDate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxCssDate
        '
        Me.TextBoxCssDate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxCssDate.Name = "TextBoxCssDate"
        Me.TextBoxCssDate.TabIndex = 4
        '
        'LabelCssNote
        '
        Me.LabelCssNote.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelCssNote.Name = "LabelCssNote"
        Me.LabelCssNote.Text = "Note:"
        Me.LabelCssNote.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxCssNote
        '
        Me.TextBoxCssNote.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxCssNote.Name = "TextBoxCssNote"
        Me.TextBoxCssNote.TabIndex = 5
        '
        'ButtonOK
        '
        Me.ButtonOK.Location = New System.Drawing.Point(214, 188)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(85, 28)
        Me.ButtonOK.TabIndex = 6
        Me.ButtonOK.Text = "OK"
        '
        'ButtonCancel
        '
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonCancel.Location = New System.Drawing.Point(305, 188)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(85, 28)
        Me.ButtonCancel.TabIndex = 7
        Me.ButtonCancel.Text = "Cancel"
        '
        'CssInfoForm
        '
        Me.AcceptButton = Me.ButtonOK
        Me.CancelButton = Me.ButtonCancel
        Me.ClientSize = New System.Drawing.Size(400, 226)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CssInfoForm"
        Me.Padding = New System.Windows.Forms.Padding(10)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "CSS"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents LabelCssName As System.Windows.Forms.Label
    Friend WithEvents TextBoxCssName As System.Windows.Forms.TextBox
    Friend WithEvents LabelCssFile As System.Windows.Forms.Label
    Friend WithEvents TextBoxCssFile As System.Windows.Forms.TextBox
    Friend WithEvents LabelCssAuthor As System.Windows.Forms.Label
    Friend WithEvents TextBoxCssAuthor As System.Windows.Forms.TextBox
    Friend WithEvents LabelCssVer As System.Windows.Forms.Label
    Friend WithEvents TextBoxCssVer As System.Windows.Forms.TextBox
    Friend WithEvents LabelCssDate As System.Windows.Forms.Label
    Friend WithEvents TextBoxCssDate As System.Windows.Forms.TextBox
    Friend WithEvents LabelCssNote As System.Windows.Forms.Label
    Friend WithEvents TextBoxCssNote As System.Windows.Forms.TextBox
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
End Class
End Namespace
