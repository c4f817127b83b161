Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents PBar As System.Windows.Forms.ProgressBar
    Friend WithEvents PBar2 As System.Windows.Forms.ProgressBar
    Friend WithEvents WidthTextBox As System.Windows.Forms.TextBox
    Friend WithEvents SizeModeRadio As System.Windows.Forms.RadioButton
    Friend WithEvents LongSideRadio As System.Windows.Forms.RadioButton
    Friend WithEvents ScaleRadio As System.Windows.Forms.RadioButton
    Friend WithEvents HeightTextBox As System.Windows.Forms.TextBox
    Friend WithEvents LongSideTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ScaleTextBox As System.Windows.Forms.TextBox
    Friend WithEvents StartButton As System.Windows.Forms.Button
    Friend WithEvents FilesCheckBox As System.Windows.Forms.CheckBox

    ' 必要な部品
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.StartButton = New System.Windows.Forms.Button()
        Me.PBar = New System.Windows.Forms.ProgressBar()
        Me.PBar2 = New System.Windows.Forms.ProgressBar()
        Me.WidthTextBox = New System.Windows.Forms.TextBox()
        Me.SizeModeRadio = New System.Windows.Forms.RadioButton()
        Me.LongSideRadio = New System.Windows.Forms.RadioButton()
        Me.ScaleRadio = New System.Windows.Forms.RadioButton()
        Me.HeightTextBox = New System.Windows.Forms.TextBox()
        Me.LongSideTextBox = New System.Windows.Forms.TextBox()
        Me.ScaleTextBox = New System.Windows.Forms.TextBox()
        Me.FilesCheckBox = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'StartButton
        '
        Me.StartButton.Location = New System.Drawing.Point(336, 72)
        Me.StartButton.Name = "StartButton"
        Me.StartButton.Size = New System.Drawing.Size(72, 32)
        Me.StartButton.TabIndex = 8
        Me.StartButton.Text = "ランチョシュで縮小"
        '
        'PBar
        '
        Me.PBar.Location = New System.Drawing.Point(8, 144)
        Me.PBar.Name = "PBar"
        Me.PBar.Size = New System.Drawing.Size(320, 8)
        Me.PBar.TabIndex = 2
        '
        'PBar2
        '
        Me.PBar2.Location = New System.Drawing.Point(8, 120)
        Me.PBar2.Name = "PBar2"
        Me.PBar2.Size = New System.Drawing.Size(320, 8)
        Me.PBar2.TabIndex = 3
        '
        'WidthTextBox
        '
        Me.WidthTextBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.WidthTextBox.Location = New System.Drawing.Point(152, 16)
        Me.WidthTextBox.Name = "WidthTextBox"
        Me.WidthTextBox.Size = New System.Drawing.Size(56, 19)
        Me.WidthTextBox.TabIndex = 4
        Me.WidthTextBox.Text = ""
        '
        'SizeModeRadio
        '
        Me.SizeModeRadio.Location = New System.Drawing.Point(64, 16)
        Me.SizeModeRadio.Name = "SizeModeRadio"
        Me.SizeModeRadio.Size = New System.Drawing.Size(80, 24)
        Me.SizeModeRadio.TabIndex = 1
        Me.SizeModeRadio.Text = "幅高さ指定"
        '
        'LongSideRadio
        '
        Me.LongSideRadio.Location = New System.Drawing.Point(64, 48)
        Me.LongSideRadio.Name = "LongSideRadio"
        Me.LongSideRadio.Size = New System.Drawing.Size(72, 24)
        Me.LongSideRadio.TabIndex = 2
        Me.LongSideRadio.Text = "長辺指定"
        '
        'ScaleRadio
        '
        Me.ScaleRadio.Location = New System.Drawing.Point(64, 80)
        Me.ScaleRadio.Name = "ScaleRadio"
        Me.ScaleRadio.Size = New System.Drawing.Size(80, 24)
        Me.ScaleRadio.TabIndex = 3
        Me.ScaleRadio.Text = "倍率指定"
        '
        'HeightTextBox
        '
        Me.HeightTextBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.HeightTextBox.Location = New System.Drawing.Point(224, 16)
        Me.HeightTextBox.Name = "HeightTextBox"
        Me.HeightTextBox.Size = New System.Drawing.Size(56, 19)
        Me.HeightTextBox.TabIndex = 5
        Me.HeightTextBox.Text = ""
        '
        'LongSideTextBox
        '
        Me.LongSideTextBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LongSideTextBox.Location = New System.Drawing.Point(152, 48)
        Me.LongSideTextBox.Name = "LongSideTextBox"
        Me.LongSideTextBox.Size = New System.Drawing.Size(56, 19)
        Me.LongSideTextBox.TabIndex = 6
        Me.LongSideTextBox.Text = ""
        '
        'ScaleTextBox
        '
        Me.ScaleTextBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ScaleTextBox.Location = New System.Drawing.Point(152, 80)
        Me.ScaleTextBox.Name = "ScaleTextBox"
        Me.ScaleTextBox.Size = New System.Drawing.Size(56, 19)
        Me.ScaleTextBox.TabIndex = 7
        Me.ScaleTextBox.Text = ""
        '
        'FilesCheckBox
        '
        Me.FilesCheckBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.FilesCheckBox.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.FilesCheckBox.Location = New System.Drawing.Point(352, 48)
        Me.FilesCheckBox.Name = "FilesCheckBox"
        Me.FilesCheckBox.Size = New System.Drawing.Size(56, 16)
        Me.FilesCheckBox.TabIndex = 9
        Me.FilesCheckBox.Text = "Files"
        '
        'MainForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(418, 167)
        Me.Controls.Add(Me.FilesCheckBox)
        Me.Controls.Add(Me.ScaleTextBox)
        Me.Controls.Add(Me.LongSideTextBox)
        Me.Controls.Add(Me.HeightTextBox)
        Me.Controls.Add(Me.WidthTextBox)
        Me.Controls.Add(Me.ScaleRadio)
        Me.Controls.Add(Me.LongSideRadio)
        Me.Controls.Add(Me.SizeModeRadio)
        Me.Controls.Add(Me.PBar2)
        Me.Controls.Add(Me.PBar)
        Me.Controls.Add(Me.StartButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "MainForm"
        Me.Text = "理論上最高品質らしいLanczos3フィルタによる画像縮小"
        Me.ResumeLayout(False)

    End Sub

End Class
