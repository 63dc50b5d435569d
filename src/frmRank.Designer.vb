<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRank
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then Call FormFini()
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.slText = New System.Windows.Forms.Label
        Me.spbPlayer = New System.Windows.Forms.PictureBox
        Me.slNo = New System.Windows.Forms.Label
        Me.btnClose = New System.Windows.Forms.Button
        CType(Me.spbPlayer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'slText
        '
        Me.slText.AutoEllipsis = True
        Me.slText.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.slText.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.slText.ForeColor = System.Drawing.Color.White
        Me.slText.Location = New System.Drawing.Point(133, 12)
        Me.slText.Name = "slText"
        Me.slText.Size = New System.Drawing.Size(643, 48)
        Me.slText.TabIndex = 0
        Me.slText.Text = "Note"
        Me.slText.Visible = False
        '
        'spbPlayer
        '
        Me.spbPlayer.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.spbPlayer.Location = New System.Drawing.Point(79, 12)
        Me.spbPlayer.Name = "spbPlayer"
        Me.spbPlayer.Size = New System.Drawing.Size(48, 48)
        Me.spbPlayer.TabIndex = 10
        Me.spbPlayer.TabStop = False
        Me.spbPlayer.Visible = False
        '
        'slNo
        '
        Me.slNo.AutoEllipsis = True
        Me.slNo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.slNo.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.slNo.ForeColor = System.Drawing.Color.White
        Me.slNo.Location = New System.Drawing.Point(12, 12)
        Me.slNo.Name = "slNo"
        Me.slNo.Size = New System.Drawing.Size(61, 48)
        Me.slNo.TabIndex = 20
        Me.slNo.Text = "No.XX"
        Me.slNo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.slNo.Visible = False
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.Location = New System.Drawing.Point(674, 538)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(108, 23)
        Me.btnClose.TabIndex = 21
        Me.btnClose.Text = "close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'frmRank
        '
        Me.AcceptButton = Me.btnClose
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(794, 573)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.slNo)
        Me.Controls.Add(Me.spbPlayer)
        Me.Controls.Add(Me.slText)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRank"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Ranking"
        CType(Me.spbPlayer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents slText As System.Windows.Forms.Label
    Friend WithEvents spbPlayer As System.Windows.Forms.PictureBox
    Friend WithEvents slNo As System.Windows.Forms.Label
    Friend WithEvents btnClose As System.Windows.Forms.Button
End Class
