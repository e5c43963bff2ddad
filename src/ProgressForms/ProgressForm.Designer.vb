Namespace ProgressForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ProgressForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ProgressForm))
        Me.pgbSub = New System.Windows.Forms.ProgressBar()
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblCut = New System.Windows.Forms.Label()
        Me.lblData = New System.Windows.Forms.Label()
        Me.lblHTML = New System.Windows.Forms.Label()
        Me.lblCab = New System.Windows.Forms.Label()
        Me.lblOK = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'pgbSub
        '
        Me.pgbSub.Location = New System.Drawing.Point(13, 98)
        Me.pgbSub.Margin = New System.Windows.Forms.Padding(4)
        Me.pgbSub.Name = "pgbSub"
        Me.pgbSub.Size = New System.Drawing.Size(644, 31)
        Me.pgbSub.TabIndex = 4
        '
        'lblInfo
        '
        Me.lblInfo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.920354!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblInfo.Location = New System.Drawing.Point(13, 10)
        Me.lblInfo.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(644, 75)
        Me.lblInfo.TabIndex = 5
        Me.lblInfo.Text = "当前处理信息"
        '
        'Panel1
        '
        Me.Panel1.AutoSize = True
        Me.Panel1.BackgroundImage = CType(resources.GetObject("Panel1.BackgroundImage"), System.Drawing.Image)
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.lblCut)
        Me.Panel1.Controls.Add(Me.lblData)
        Me.Panel1.Controls.Add(Me.lblHTML)
        Me.Panel1.Controls.Add(Me.lblCab)
        Me.Panel1.Controls.Add(Me.lblOK)
        Me.Panel1.Location = New System.Drawing.Point(13, 145)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(650, 106)
        Me.Panel1.TabIndex = 7
        '
        'lblCut
        '
        Me.lblCut.BackColor = System.Drawing.Color.Transparent
        Me.lblCut.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblCut.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.19469!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblCut.ForeColor = System.Drawing.Color.White
        Me.lblCut.Location = New System.Drawing.Point(5, 70)
        Me.lblCut.Margin = New System.Windows.Forms.Padding(5)
        Me.lblCut.Name = "lblCut"
        Me.lblCut.Size = New System.Drawing.Size(124, 28)
        Me.lblCut.TabIndex = 7
        Me.lblCut.Text = "章节分割 》"
        Me.lblCut.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'lblData
        '
        Me.lblData.BackColor = System.Drawing.Color.Transparent
        Me.lblData.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblData.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.19469!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblData.ForeColor = System.Drawing.Color.White
        Me.lblData.Location = New System.Drawing.Point(135, 70)
        Me.lblData.Margin = New System.Windows.Forms.Padding(5)
        Me.lblData.Name = "lblData"
        Me.lblData.Size = New System.Drawing.Size(124, 28)
        Me.lblData.TabIndex = 11
        Me.lblData.Text = "收集信息 》"
        Me.lblData.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'lblHTML
        '
        Me.lblHTML.BackColor = System.Drawing.Color.Transparent
        Me.lblHTML.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblHTML.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.19469!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblHTML.ForeColor = System.Drawing.Color.White
        Me.lblHTML.Location = New System.Drawing.Point(263, 70)
        Me.lblHTML.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblHTML.Name = "lblHTML"
        Me.lblHTML.Size = New System.Drawing.Size(124, 28)
        Me.lblHTML.TabIndex = 8
        Me.lblHTML.Text = "章节标记 》"
        Me.lblHTML.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'lblCab
        '
        Me.lblCab.BackColor = System.Drawing.Color.Transparent
        Me.lblCab.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblCab.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.19469!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblCab.ForeColor = System.Drawing.Color.White
        Me.lblCab.Location = New System.Drawing.Point(391, 70)
        Me.lblCab.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblCab.Name = "lblCab"
        Me.lblCab.Size = New System.Drawing.Size(124, 28)
        Me.lblCab.TabIndex = 9
        Me.lblCab.Text = "生成打包 》"
        Me.lblCab.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'lblOK
        '
        Me.lblOK.BackColor = System.Drawing.Color.Transparent
        Me.lblOK.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.19469!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblOK.ForeColor = System.Drawing.Color.White
        Me.lblOK.Location = New System.Drawing.Point(520, 70)
        Me.lblOK.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblOK.Name = "lblOK"
        Me.lblOK.Size = New System.Drawing.Size(124, 28)
        Me.lblOK.TabIndex = 10
        Me.lblOK.Text = "完成 !"
        Me.lblOK.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'FormProgress
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(676, 264)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.lblInfo)
        Me.Controls.Add(Me.pgbSub)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "FormProgress"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "EpubSTAR"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pgbSub As System.Windows.Forms.ProgressBar
    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblCut As System.Windows.Forms.Label
    Friend WithEvents lblData As System.Windows.Forms.Label
    Friend WithEvents lblHTML As System.Windows.Forms.Label
    Friend WithEvents lblCab As System.Windows.Forms.Label
    Friend WithEvents lblOK As System.Windows.Forms.Label
End Class
End Namespace
