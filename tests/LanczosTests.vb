' Setting is one shared instance, so these tests stay in one class and run one at a time.
Public Class LanczosTests

    <Fact>
    Public Sub StartShowsDefaultsAndFileLabel()
        ' Unchecking the files box must switch its label to "File"; the label shown while it is
        ' checked is not asserted.
        Using form As New MainForm()
            form.Show()
            Assert.Equal("320", form.WidthTextBox.Text)
            Assert.Equal("240", form.HeightTextBox.Text)
            Assert.Equal("250", form.LongSideTextBox.Text)
            Assert.Equal("0.5", form.ScaleTextBox.Text)
            Assert.True(form.ScaleRadio.Checked)
            Assert.True(form.FilesCheckBox.Checked)
            form.FilesCheckBox.Checked = False
            Assert.Equal("File", form.FilesCheckBox.Text)
        End Using
    End Sub

    ' Sets Setting the way MainForm.init does with the form's default values.
    Private Shared Sub UseMode(mode As Integer)
        ' Setting is one shared instance, so each call overwrites the mode and sizes left by the
        ' previous test step.
        Dim s As Setting = Setting.GetInstance
        s.mode = mode
        s.specWidth = 320
        s.specHeight = 240
        s.specLongSide = 250
        s.specScale = 0.5
    End Sub

    ''' <summary>
    ''' setWH writes its result into the shared Setting, so the size is read back from dstWidth and
    ''' dstHeight right after the call.
    ''' </summary>
    Private Shared Function SizeFor(mode As Integer, srcWidth As Integer, srcHeight As Integer) As Size
        UseMode(mode)
        setWH(srcWidth, srcHeight)
        Return New Size(Setting.GetInstance.dstWidth, Setting.GetInstance.dstHeight)
    End Function

    <Fact>
    Public Sub SetWHGivesTheSizeOfEachMode()
        ' Mode 1 gives the fixed 320x240 even from a square source, mode 2 scales the long side to
        ' 250 (4000x3000 gives 3000*250/4000 = 187.5, kept as 187), and mode 3 halves (1001x801
        ' gives 500x400).
        Assert.Equal(New Size(320, 240), SizeFor(1, 640, 640))
        Assert.Equal(New Size(250, 187), SizeFor(2, 4000, 3000))
        Assert.Equal(New Size(187, 250), SizeFor(2, 3000, 4000))
        Assert.Equal(New Size(500, 400), SizeFor(3, 1001, 801))
    End Sub

    <Fact>
    Public Sub SetWHNeverUpscales()
        ' Only the height would grow, yet both sides fall back to the source.
        Assert.Equal(New Size(400, 200), SizeFor(1, 400, 200))
        ' With the long side 200 already under 250, mode 2 keeps the source size.
        Assert.Equal(New Size(200, 100), SizeFor(2, 200, 100))
    End Sub

    <Theory>
    <InlineData(".png", "+.png")>
    <InlineData(".jpg", "+.jpg")>
    <InlineData(".bmp", ".bmp+.png")>
    Public Sub ResizingAFileWritesItsOutputBesideIt(extension As String, outputEnding As String)
        Dim folder As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())
        Directory.CreateDirectory(folder)
        Dim source As String = Path.Combine(folder, "photo" & extension)
        ' BMP is the fallback format for any extension other than .jpg or .png.
        Dim format As Imaging.ImageFormat = If(extension = ".jpg", Imaging.ImageFormat.Jpeg,
            If(extension = ".png", Imaging.ImageFormat.Png, Imaging.ImageFormat.Bmp))
        Using flat As New Bitmap(60, 40)
            Using g As Graphics = Graphics.FromImage(flat)
                g.Clear(Color.FromArgb(200, 100, 50))
            End Using
            flat.Save(source, format)
            ' A PNG of the same base name, as folder mode may find beside a BMP; it must stay as it is.
            flat.Save(Path.Combine(folder, "photo.png"), Imaging.ImageFormat.Png)
        End Using
        Using form As New MainForm()
            UseMode(3)
            ' doFilter reads the shared SourceBitmap, so it and the sizes from setWH must be set
            ' before the call.
            SourceBitmap = New Bitmap(source)
            setWH(SourceBitmap.Width, SourceBitmap.Height)
            doFilter(form, source, extension)
            ' Disposing releases the source file so the folder can be deleted at the end.
            SourceBitmap.Dispose()
        End Using
        Using result As New Bitmap(Path.Combine(folder, "photo" & outputEnding))
            ' Mode 3 halves 60x40 to 30x20; the colour is allowed to drift by 4 per channel
            ' because JPEG is lossy.
            Assert.Equal(New Size(30, 20), result.Size)
            Dim middle As Color = result.GetPixel(15, 10)
            Assert.InRange(CInt(middle.R), 196, 204)
            Assert.InRange(CInt(middle.G), 96, 104)
            Assert.InRange(CInt(middle.B), 46, 54)
        End Using
        Using original As New Bitmap(Path.Combine(folder, "photo.png"))
            Assert.Equal(New Size(60, 40), original.Size)
        End Using
        ' Every bitmap opened from this folder is already disposed by here, so none of its files
        ' is still open.
        Directory.Delete(folder, True)
    End Sub
End Class
