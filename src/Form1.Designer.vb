<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.fighter = New System.Windows.Forms.PictureBox
        Me.ScoreLabel = New System.Windows.Forms.Label
        Me.MissLabel = New System.Windows.Forms.Label
        CType(Me.fighter, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Timer1
        '
        Me.Timer1.Interval = 16
        '
        'fighter
        '
        Me.fighter.Image = My.Resources.自機
        Me.fighter.Location = New System.Drawing.Point(220, 376)
        Me.fighter.Name = "fighter"
        Me.fighter.Size = New System.Drawing.Size(32, 32)
        Me.fighter.TabIndex = 0
        Me.fighter.TabStop = False
        '
        'ScoreLabel
        '
        Me.ScoreLabel.AutoSize = True
        Me.ScoreLabel.ForeColor = System.Drawing.Color.White
        Me.ScoreLabel.Location = New System.Drawing.Point(12, 9)
        Me.ScoreLabel.Name = "ScoreLabel"
        Me.ScoreLabel.Size = New System.Drawing.Size(34, 12)
        Me.ScoreLabel.TabIndex = 1
        Me.ScoreLabel.Text = "Score"
        '
        'MissLabel
        '
        Me.MissLabel.AutoSize = True
        Me.MissLabel.ForeColor = System.Drawing.Color.White
        Me.MissLabel.Location = New System.Drawing.Point(420, 487)
        Me.MissLabel.Name = "MissLabel"
        Me.MissLabel.Size = New System.Drawing.Size(29, 12)
        Me.MissLabel.TabIndex = 2
        Me.MissLabel.Text = "Miss"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ClientSize = New System.Drawing.Size(484, 508)
        Me.Controls.Add(Me.MissLabel)
        Me.Controls.Add(Me.ScoreLabel)
        Me.Controls.Add(Me.fighter)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form1"
        Me.Text = "StarEnergy"
        CType(Me.fighter, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents fighter As System.Windows.Forms.PictureBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents ScoreLabel As System.Windows.Forms.Label
    Friend WithEvents MissLabel As System.Windows.Forms.Label

End Class
