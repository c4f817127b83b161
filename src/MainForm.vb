''' <summary>
''' Reads the resize settings from the form into the shared Setting instance, then lets the user
''' pick an image and resizes either that file or every file in its folder. For each file it loads
''' the bitmap, has setWH work out the output size and runs doFilter, which writes the resized copy
''' beside the source. The two progress bars track files and pixels. init must succeed before JIKKOU
''' runs, because setWH and doFilter read only what init stored.
''' </summary>
Public Class MainForm

    Public Sub New()
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        '初期化処理を InitializeComponent() 呼び出しの後に追加します。

    End Sub

    'メイン
    <STAThread()> Public Shared Sub Main()
        Application.Run(New MainForm())
    End Sub

    Private Sub JIKKOU()
        ' With the box checked, every file in the chosen file's folder is processed. Files that
        ' are not images fail in New Bitmap and land in the Catch, and the file count still
        ' advances for them.
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            Dim extensionName As String
            Dim filename As String
            Dim filenames As String()
            If FilesCheckBox.Checked = True Then
                filenames = System.IO.Directory.GetFiles(System.IO.Path.GetDirectoryName(OpenFileDialog1.FileName))
            Else
                ReDim filenames(0)
                filenames(0) = OpenFileDialog1.FileName
            End If
            prgbar = 0
            PBar.Value = 0
            PBar.Maximum = filenames.Length
            For Each filename In filenames
                Try
                    SourceBitmap = New Bitmap(filename)
                    extensionName = System.IO.Path.GetExtension(filename)
                    setWH(SourceBitmap.Width, SourceBitmap.Height)
                    doFilter(Me, filename, extensionName)
                    SourceBitmap.Dispose()
                Catch ex As Exception
                    ' A failure part way leaves the bitmaps open, so they are released here.
                    If SourceBitmap IsNot Nothing Then SourceBitmap.Dispose()
                    If HorizontalPassBitmap IsNot Nothing Then HorizontalPassBitmap.Dispose()
                    If ResultBitmap IsNot Nothing Then ResultBitmap.Dispose()
                End Try
                prgbar = prgbar + 1
                PBar.Value = prgbar
                ' The loop runs on the UI thread, so the form is repainted here to show progress
                ' between files.
                Me.Update()
            Next

        End If
    End Sub
    Private Sub StartButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StartButton.Click
        ' A failed parse in init shows a message, and JIKKOU does not run.
        If init() Then JIKKOU()
    End Sub
    Private Function init() As Boolean
        Dim setg As Setting = Setting.GetInstance
        Try
            ' Int floors the parsed number, so "320.7" gives 320. Text that is not a number throws
            ' and is caught below.
            setg.specWidth = CType(Int(WidthTextBox.Text), Integer)
            setg.specHeight = CType(Int(HeightTextBox.Text), Integer)
            setg.specLongSide = CType(Int(LongSideTextBox.Text), Integer)
            setg.specScale = CType(ScaleTextBox.Text, Double)
            ' Mode 1 is a fixed width and height, 2 fits the long side and 3 scales by a factor;
            ' setWH branches on these values.
            If SizeModeRadio.Checked = True Then
                setg.mode = 1
            ElseIf LongSideRadio.Checked = True Then
                setg.mode = 2
            Else
                setg.mode = 3
            End If
        Catch ex As Exception
            MsgBox("指定を見直してください。")
            Return False
        End Try
        Return True
    End Function

    Private Sub MainForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Defaults start in scale mode at 0.5, with the whole folder selected.
        WidthTextBox.Text = 320
        HeightTextBox.Text = 240
        LongSideTextBox.Text = 250
        ScaleTextBox.Text = 0.5
        ScaleRadio.Checked = True
        FilesCheckBox.Checked = True
    End Sub

    Private Sub FilesCheckBox_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles FilesCheckBox.CheckedChanged
        If FilesCheckBox.Checked = True Then
            FilesCheckBox.Text = "Files"
        Else
            FilesCheckBox.Text = "File"
        End If
    End Sub
End Class
