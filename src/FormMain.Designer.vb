<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormMain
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormMain))
        Me.LabelClock = New System.Windows.Forms.Label()
        Me.GroupBoxNow = New System.Windows.Forms.GroupBox()
        Me.LabelNow = New System.Windows.Forms.Label()
        Me.GroupBoxNext1 = New System.Windows.Forms.GroupBox()
        Me.LabelNext1 = New System.Windows.Forms.Label()
        Me.GroupBoxNext2 = New System.Windows.Forms.GroupBox()
        Me.LabelNext2 = New System.Windows.Forms.Label()
        Me.TimerClock = New System.Windows.Forms.Timer(Me.components)
        Me.LabelEventTitle = New System.Windows.Forms.Label()
        Me.LabelTimeOffset = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LabelReload = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.PictureBoxSideBar = New System.Windows.Forms.PictureBox()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.GroupBoxNow.SuspendLayout()
        Me.GroupBoxNext1.SuspendLayout()
        Me.GroupBoxNext2.SuspendLayout()
        CType(Me.PictureBoxSideBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LabelClock
        '
        Me.LabelClock.AutoSize = True
        Me.LabelClock.Font = New System.Drawing.Font("Meiryo UI", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelClock.ForeColor = System.Drawing.SystemColors.ButtonFace
        Me.LabelClock.Location = New System.Drawing.Point(12, 9)
        Me.LabelClock.Name = "LabelClock"
        Me.LabelClock.Size = New System.Drawing.Size(376, 35)
        Me.LabelClock.TabIndex = 0
        Me.LabelClock.Text = "YYYY/MM/DD HH:MM:SS"
        '
        'GroupBoxNow
        '
        Me.GroupBoxNow.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBoxNow.Controls.Add(Me.LabelNow)
        Me.GroupBoxNow.Font = New System.Drawing.Font("Meiryo UI", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBoxNow.ForeColor = System.Drawing.SystemColors.ButtonFace
        Me.GroupBoxNow.Location = New System.Drawing.Point(12, 88)
        Me.GroupBoxNow.Name = "GroupBoxNow"
        Me.GroupBoxNow.Size = New System.Drawing.Size(656, 120)
        Me.GroupBoxNow.TabIndex = 1
        Me.GroupBoxNow.TabStop = False
        Me.GroupBoxNow.Text = "HH:MM - HH:MM"
        '
        'LabelNow
        '
        Me.LabelNow.AutoSize = True
        Me.LabelNow.Font = New System.Drawing.Font("Meiryo UI", 48.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelNow.ForeColor = System.Drawing.SystemColors.ButtonFace
        Me.LabelNow.Location = New System.Drawing.Point(9, 26)
        Me.LabelNow.Name = "LabelNow"
        Me.LabelNow.Size = New System.Drawing.Size(492, 81)
        Me.LabelNow.TabIndex = 0
        Me.LabelNow.Text = "12: Stock H3 "
        '
        'GroupBoxNext1
        '
        Me.GroupBoxNext1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBoxNext1.Controls.Add(Me.LabelNext1)
        Me.GroupBoxNext1.Font = New System.Drawing.Font("Meiryo UI", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBoxNext1.ForeColor = System.Drawing.SystemColors.ButtonFace
        Me.GroupBoxNext1.Location = New System.Drawing.Point(12, 216)
        Me.GroupBoxNext1.Name = "GroupBoxNext1"
        Me.GroupBoxNext1.Size = New System.Drawing.Size(656, 105)
        Me.GroupBoxNext1.TabIndex = 2
        Me.GroupBoxNext1.TabStop = False
        Me.GroupBoxNext1.Text = "HH:MM - HH:MM (in XX mins)"
        '
        'LabelNext1
        '
        Me.LabelNext1.AutoSize = True
        Me.LabelNext1.Font = New System.Drawing.Font("Meiryo UI", 36.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelNext1.ForeColor = System.Drawing.SystemColors.ButtonFace
        Me.LabelNext1.Location = New System.Drawing.Point(9, 30)
        Me.LabelNext1.Name = "LabelNext1"
        Me.LabelNext1.Size = New System.Drawing.Size(368, 61)
        Me.LabelNext1.TabIndex = 1
        Me.LabelNext1.Text = "12: Stock H3 "
        '
        'GroupBoxNext2
        '
        Me.GroupBoxNext2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBoxNext2.Controls.Add(Me.LabelNext2)
        Me.GroupBoxNext2.Font = New System.Drawing.Font("Meiryo UI", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBoxNext2.ForeColor = System.Drawing.SystemColors.ButtonFace
        Me.GroupBoxNext2.Location = New System.Drawing.Point(12, 326)
        Me.GroupBoxNext2.Name = "GroupBoxNext2"
        Me.GroupBoxNext2.Size = New System.Drawing.Size(656, 105)
        Me.GroupBoxNext2.TabIndex = 3
        Me.GroupBoxNext2.TabStop = False
        Me.GroupBoxNext2.Text = "HH:MM - HH:MM (in XX mins)"
        '
        'LabelNext2
        '
        Me.LabelNext2.AutoSize = True
        Me.LabelNext2.Font = New System.Drawing.Font("Meiryo UI", 36.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelNext2.ForeColor = System.Drawing.SystemColors.ButtonFace
        Me.LabelNext2.Location = New System.Drawing.Point(9, 30)
        Me.LabelNext2.Name = "LabelNext2"
        Me.LabelNext2.Size = New System.Drawing.Size(368, 61)
        Me.LabelNext2.TabIndex = 2
        Me.LabelNext2.Text = "12: Stock H3 "
        '
        'TimerClock
        '
        Me.TimerClock.Interval = 500
        '
        'LabelEventTitle
        '
        Me.LabelEventTitle.AutoSize = True
        Me.LabelEventTitle.Font = New System.Drawing.Font("Meiryo UI", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelEventTitle.ForeColor = System.Drawing.SystemColors.ButtonFace
        Me.LabelEventTitle.Location = New System.Drawing.Point(10, 44)
        Me.LabelEventTitle.Name = "LabelEventTitle"
        Me.LabelEventTitle.Size = New System.Drawing.Size(515, 41)
        Me.LabelEventTitle.TabIndex = 4
        Me.LabelEventTitle.Text = "Speed King Tour East R3 YTB"
        '
        'LabelTimeOffset
        '
        Me.LabelTimeOffset.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelTimeOffset.Font = New System.Drawing.Font("Meiryo UI", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelTimeOffset.ForeColor = System.Drawing.Color.Red
        Me.LabelTimeOffset.Location = New System.Drawing.Point(679, 61)
        Me.LabelTimeOffset.Name = "LabelTimeOffset"
        Me.LabelTimeOffset.Size = New System.Drawing.Size(93, 35)
        Me.LabelTimeOffset.TabIndex = 6
        Me.LabelTimeOffset.Text = "+000"
        Me.LabelTimeOffset.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ButtonFace
        Me.Label1.Location = New System.Drawing.Point(707, 54)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(60, 12)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Delay(min)"
        '
        'LabelReload
        '
        Me.LabelReload.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelReload.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelReload.ForeColor = System.Drawing.Color.GhostWhite
        Me.LabelReload.Location = New System.Drawing.Point(597, 22)
        Me.LabelReload.Name = "LabelReload"
        Me.LabelReload.Size = New System.Drawing.Size(174, 25)
        Me.LabelReload.TabIndex = 8
        Me.LabelReload.Text = "0000-0000"
        Me.LabelReload.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ButtonFace
        Me.Label2.Location = New System.Drawing.Point(706, 12)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(62, 12)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "Time Table"
        '
        'PictureBoxSideBar
        '
        Me.PictureBoxSideBar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBoxSideBar.BackColor = System.Drawing.Color.Black
        Me.PictureBoxSideBar.Location = New System.Drawing.Point(675, 104)
        Me.PictureBoxSideBar.Name = "PictureBoxSideBar"
        Me.PictureBoxSideBar.Size = New System.Drawing.Size(100, 325)
        Me.PictureBoxSideBar.TabIndex = 10
        Me.PictureBoxSideBar.TabStop = False
        '
        'FormMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(784, 442)
        Me.Controls.Add(Me.PictureBoxSideBar)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.LabelReload)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.LabelTimeOffset)
        Me.Controls.Add(Me.LabelEventTitle)
        Me.Controls.Add(Me.GroupBoxNext2)
        Me.Controls.Add(Me.GroupBoxNext1)
        Me.Controls.Add(Me.GroupBoxNow)
        Me.Controls.Add(Me.LabelClock)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(800, 480)
        Me.Name = "FormMain"
        Me.Text = "sytenix's Time Kepper3"
        Me.GroupBoxNow.ResumeLayout(False)
        Me.GroupBoxNow.PerformLayout()
        Me.GroupBoxNext1.ResumeLayout(False)
        Me.GroupBoxNext1.PerformLayout()
        Me.GroupBoxNext2.ResumeLayout(False)
        Me.GroupBoxNext2.PerformLayout()
        CType(Me.PictureBoxSideBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelClock As System.Windows.Forms.Label
    Friend WithEvents GroupBoxNow As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBoxNext1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBoxNext2 As System.Windows.Forms.GroupBox
    Friend WithEvents LabelNow As System.Windows.Forms.Label
    Friend WithEvents TimerClock As System.Windows.Forms.Timer
    Friend WithEvents LabelNext1 As System.Windows.Forms.Label
    Friend WithEvents LabelNext2 As System.Windows.Forms.Label
    Friend WithEvents LabelEventTitle As System.Windows.Forms.Label
    Friend WithEvents LabelTimeOffset As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LabelReload As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents PictureBoxSideBar As System.Windows.Forms.PictureBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer

End Class
