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
        Me.CutLabel = New System.Windows.Forms.Label()
        Me.lblData = New System.Windows.Forms.Label()
        Me.HtmlLabel = New System.Windows.Forms.Label()
        Me.CabLabel = New System.Windows.Forms.Label()
        Me.OkLabel = New System.Windows.Forms.Label()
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
        Me.Panel1.Controls.Add(Me.CutLabel)
        Me.Panel1.Controls.Add(Me.lblData)
        Me.Panel1.Controls.Add(Me.HtmlLabel)
        Me.Panel1.Controls.Add(Me.CabLabel)
        Me.Panel1.Controls.Add(Me.OkLabel)
        Me.Panel1.Location = New System.Drawing.Point(13, 145)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(650, 106)
        Me.Panel1.TabIndex = 7
        '
        'CutLabel
        '
        Me.CutLabel.BackColor = System.Drawing.Color.Transparent
        Me.CutLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CutLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.19469!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.CutLabel.ForeColor = System.Drawing.Color.White
        Me.CutLabel.Location = New System.Drawing.Point(5, 70)
        Me.CutLabel.Margin = New System.Windows.Forms.Padding(5)
        Me.CutLabel.Name = "CutLabel"
        Me.CutLabel.Size = New System.Drawing.Size(124, 28)
        Me.CutLabel.TabIndex = 7
        Me.CutLabel.Text = "章节分割 》"
        Me.CutLabel.TextAlign = System.Drawing.ContentAlignment.BottomCenter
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
        'HtmlLabel
        '
        Me.HtmlLabel.BackColor = System.Drawing.Color.Transparent
        Me.HtmlLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.HtmlLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.19469!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.HtmlLabel.ForeColor = System.Drawing.Color.White
        Me.HtmlLabel.Location = New System.Drawing.Point(263, 70)
        Me.HtmlLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.HtmlLabel.Name = "HtmlLabel"
        Me.HtmlLabel.Size = New System.Drawing.Size(124, 28)
        Me.HtmlLabel.TabIndex = 8
        Me.HtmlLabel.Text = "章节标记 》"
        Me.HtmlLabel.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'CabLabel
        '
        Me.CabLabel.BackColor = System.Drawing.Color.Transparent
        Me.CabLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CabLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.19469!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.CabLabel.ForeColor = System.Drawing.Color.White
        Me.CabLabel.Location = New System.Drawing.Point(391, 70)
        Me.CabLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.CabLabel.Name = "CabLabel"
        Me.CabLabel.Size = New System.Drawing.Size(124, 28)
        Me.CabLabel.TabIndex = 9
        Me.CabLabel.Text = "生成打包 》"
        Me.CabLabel.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'OkLabel
        '
        Me.OkLabel.BackColor = System.Drawing.Color.Transparent
        Me.OkLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.OkLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.19469!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.OkLabel.ForeColor = System.Drawing.Color.White
        Me.OkLabel.Location = New System.Drawing.Point(520, 70)
        Me.OkLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.OkLabel.Name = "OkLabel"
        Me.OkLabel.Size = New System.Drawing.Size(124, 28)
        Me.OkLabel.TabIndex = 10
        Me.OkLabel.Text = "完成 !"
        Me.OkLabel.TextAlign = System.Drawing.ContentAlignment.BottomCenter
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
    Friend WithEvents CutLabel As System.Windows.Forms.Label
    Friend WithEvents lblData As System.Windows.Forms.Label
    Friend WithEvents HtmlLabel As System.Windows.Forms.Label
    Friend WithEvents CabLabel As System.Windows.Forms.Label
    Friend WithEvents OkLabel As System.Windows.Forms.Label
End Class
End Namespace
