''' <summary>
''' Resizes a bitmap with a Lanczos filter of radius 3 in two separate passes: first horizontally
''' into a bitmap of output width and source height, then vertically into the final size. The calls
''' share state through module fields. setWH stores the sizes in the Setting instance, and init
''' derives the scale and filter reach for one axis and fills the weight table. setMem copies the
''' pass's input pixels into the rx, gx and bx arrays, and decimate sums weighted neighbours for one
''' output pixel. doFilter runs these in that order for each axis, then saves the result.
''' </summary>
Module lnczsModule
    Public SourceBitmap As Bitmap
    Public HorizontalPassBitmap As Bitmap
    Public ResultBitmap As Bitmap
    ''' <summary>
    ''' Channel values of the current pass's input, indexed (x, y). setMem sizes them with one spare
    ''' row and column.
    ''' </summary>
    Private rx(0, 0) As Integer
    Private gx(0, 0) As Integer
    Private bx(0, 0) As Integer
    ''' <summary>
    ''' Filter weights indexed by output coordinate and by source offset from left. setWeight fills
    ''' the table once per axis and decimate reads it.
    ''' </summary>
    Private weight(0, 0) As Double
    Private s As Setting
    ''' <summary>
    ''' init sets these for the current axis. The scale is output over input, width is the filter
    ''' reach in source pixels, and fscale widens the kernel when shrinking.
    ''' </summary>
    Private xscale, yscale, fwidth, width, fscale As Double ' 拡大率，初期化時に使う遅延スコープ変数
    Private nums As Integer  ' サンプリング数
    Private center As Double '当該ピクセルの元画像に対する位置
    Private left, right As Integer
    Private crnt_weight As Double
    Private sum_r, sum_g, sum_b As Double
    ''' <summary>
    ''' Counts of finished files and pixels, mirrored into the form's progress bars.
    ''' </summary>
    Public prgbar As Integer
    Public prgbar2 As Integer

    '--- 出力サイズを求める
    Public Sub setWH(ByVal srcWidth As Integer, ByVal srcHeight As Integer)
        s = Setting.GetInstance
        s.srcWidth = srcWidth
        s.srcHeight = srcHeight

        Dim tmp As Double
        Select Case s.mode
            Case 1                          '指定の幅，高さ
                s.dstWidth = s.specWidth
                s.dstHeight = s.specHeight
            Case 2                          '指定された大きさのどちらかに収まる
                ' The long side gets specLongSide and the short side is scaled and truncated:
                ' 4000x3000 with 250 gives 250x187.
                If s.srcWidth >= s.srcHeight Then
                    s.dstWidth = s.specLongSide
                    tmp = s.specLongSide / s.srcWidth
                    s.dstHeight = CType(Int(tmp * s.srcHeight), Integer)
                Else
                    s.dstHeight = s.specLongSide
                    tmp = s.specLongSide / s.srcHeight
                    s.dstWidth = CType(Int(tmp * s.srcWidth), Integer)
                End If
            Case 3                          '倍率指定
                ' Truncates, so 641x480 at 0.5 gives 320x240.
                s.dstWidth = CType(Int(s.srcWidth * s.specScale), Integer)
                s.dstHeight = CType(Int(s.srcHeight * s.specScale), Integer)
            Case Else
                s.dstWidth = s.specWidth      'バカ対策
                s.dstHeight = s.specHeight     'バカ対策
        End Select
        ' No upscaling: if either side would exceed the source, the source size is kept. Mode 1
        ' with 320x240 on a 200x300 image gives 200x300.
        If s.dstWidth > s.srcWidth Or s.dstHeight > s.srcHeight Then
            s.dstWidth = s.srcWidth
            s.dstHeight = s.srcHeight
        End If
    End Sub

    Private Function sinc(ByVal p As Double) As Double
        ' Avoids 0/0 at the centre, where the limit of sin(πp)/(πp) is 1.
        If p = 0.0 Then Return 1.0
        p = p * Math.PI
        Return Math.Sin(p) / p
    End Function

    Private Function apply(ByVal p As Double) As Double
        If p < 0.0 Then p = -p
        ' Lanczos window with a = 3: the threefold-stretched sinc tapers the kernel to zero at ±3.
        If p < 3.0 Then
            Return sinc(p) * sinc(p / 3.0)
        End If
        Return 0.0
    End Function

    '--- ある出力ピクセルに対し，入力ピクセルの周辺画素値にかかる重みを求める
    Private Sub setWeight(ByVal isX As Boolean)
        ' A weight depends only on the output coordinate along the axis, so the table is built
        ' once per axis and reused for every row or column. The inner loop spans the same
        ' left..right window that decimate uses, so both index the column by src_n - left.
        Dim dst_n, src_n, n_dst, i As Integer
        If isX = True Then
            n_dst = s.dstWidth
        Else
            n_dst = s.dstHeight
        End If
        ReDim weight(n_dst, nums + 2)
        For dst_n = 0 To n_dst
            If isX = True Then
                center = dst_n / xscale
            Else
                center = dst_n / yscale
            End If
            left = CType(Int(Math.Floor(center - width)), Integer)
            right = CType(Int(Math.Ceiling(center + width)), Integer)
            For src_n = left To right
                ' Dividing the distance by fscale spreads the kernel over more source pixels when
                ' shrinking. Dividing the result by fscale keeps the weights summing to about 1.
                ' Example: 4000 to 250 gives an xscale of 249/3999, an fscale of about 16.06 and a
                ' reach of about 48 pixels each side.
                crnt_weight = apply((center - src_n) / fscale) / fscale
                i = src_n
                If src_n < 0 Then
                    i = Math.Abs(src_n)
                End If
                If isX = True Then
                    If src_n >= s.srcWidth Then
                        i = s.srcWidth - src_n + s.srcWidth - 1
                    End If
                    weight(dst_n, (src_n - left)) = crnt_weight
                Else
                    If src_n >= s.srcHeight Then
                        i = s.srcHeight - src_n + s.srcHeight - 1
                    End If
                    weight(dst_n, (src_n - left)) = crnt_weight
                End If


            Next
        Next
    End Sub

    ''' <summary>
    ''' Computes one output pixel as a weighted sum over the window setWeight used. The horizontal
    ''' pass reads source row dst_y, and the vertical pass reads column dst_x of the horizontal
    ''' result.
    ''' </summary>
    Private Sub decimate(ByRef bmp As Bitmap, ByVal dst_x As Integer, ByVal dst_y As Integer, ByVal isX As Boolean)  ' dst_x : 出力ピクセル座標
        Dim src_n, src_i As Integer
        If isX = True Then
            center = dst_x / xscale
        Else
            center = dst_y / yscale
        End If
        left = CType(Int(Math.Floor(center - width)), Integer)
        right = CType(Int(Math.Ceiling(center + width)), Integer)


        sum_r = 0.0
        sum_g = 0.0
        sum_b = 0.0
        For src_n = left To right   ' src_n : 入力ピクセル座標
            src_i = src_n
            ' Positions beyond an edge are mirrored back inside: -2 reads 2, and with a width of
            ' 100, 101 reads 98.
            If src_n < 0 Then
                src_i = Math.Abs(src_n)
            End If
            If isX = True Then
                If src_n >= s.srcWidth Then
                    src_i = s.srcWidth - src_n + s.srcWidth - 1
                End If
                crnt_weight = weight(dst_x, (src_n - left))
                sum_r = sum_r + crnt_weight * rx(src_i, dst_y)
                sum_g = sum_g + crnt_weight * gx(src_i, dst_y)
                sum_b = sum_b + crnt_weight * bx(src_i, dst_y)

            Else
                If src_n >= s.srcHeight Then
                    src_i = s.srcHeight - src_n + s.srcHeight - 1
                End If
                crnt_weight = weight(dst_y, (src_n - left))
                sum_r = sum_r + crnt_weight * rx(dst_x, src_i)
                sum_g = sum_g + crnt_weight * gx(dst_x, src_i)
                sum_b = sum_b + crnt_weight * bx(dst_x, src_i)
            End If
        Next
        ' Negative kernel lobes can push sums outside 0..255, which Color.FromArgb rejects, so
        ' each channel is clamped first.
        If Int(sum_r) > 255 Then
            sum_r = 255.0
        End If
        If Int(sum_g) > 255 Then
            sum_g = 255.0
        End If
        If Int(sum_b) > 255 Then
            sum_b = 255.0
        End If
        If Int(sum_r) < 0 Then
            sum_r = 0.0
        End If
        If Int(sum_g) < 0 Then
            sum_g = 0.0
        End If
        If Int(sum_b) < 0 Then
            sum_b = 0.0
        End If


        bmp.SetPixel(dst_x, dst_y, Color.FromArgb(Int(sum_r), Int(sum_g), Int(sum_b)))

    End Sub

    ''' <summary>
    ''' The scale maps the first and last pixel centres onto each other, so 4000 to 250 gives
    ''' 249/3999. A one-pixel side uses a plain ratio, since the other form would divide by zero.
    ''' nums counts the samples across the span and sizes the weight table.
    ''' </summary>
    Private Sub init(ByVal isX As Boolean)
        s = Setting.GetInstance
        If s.srcWidth = 1 Then
            xscale = s.dstWidth / s.srcWidth
        Else
            xscale = (s.dstWidth - 1) / (s.srcWidth - 1)
        End If
        If s.srcHeight = 1 Then
            yscale = s.dstHeight / s.srcHeight
        Else
            yscale = (s.dstHeight - 1) / (s.srcHeight - 1)
        End If
        fwidth = 3.0

        If isX = True Then
            width = fwidth / xscale
            fscale = 1.0 / xscale
        Else
            width = fwidth / yscale
            fscale = 1.0 / yscale
        End If
        nums = CType(Int(width * 2 + 1), Integer)

        setWeight(isX)
    End Sub
    Private Sub setMem(ByRef bmp As Bitmap)

        Dim pixel As Color
        Dim src_x, src_y As Integer
        Dim width, height As Integer
        width = bmp.Width
        height = bmp.Height
        ReDim rx(width, height)
        ReDim gx(width, height)
        ReDim bx(width, height)
        For src_x = 0 To width - 1
            For src_y = 0 To height - 1
                pixel = bmp.GetPixel(src_x, src_y)
                rx(src_x, src_y) = pixel.R    '最初に一度に作業用の変数に入れる（時間短縮のため）
                gx(src_x, src_y) = pixel.G    '最初に一度に作業用の変数に入れる（時間短縮のため）
                bx(src_x, src_y) = pixel.B    '最初に一度に作業用の変数に入れる（時間短縮のため）

            Next
        Next
    End Sub


    Public Sub doFilter(ByRef frm1 As MainForm, ByVal fNm As String, ByVal fexNm As String)
        Dim dst_x, dst_y As Integer
        Dim imgNm As String
        s = Setting.GetInstance
        ' The horizontal pass keeps the source height; its result feeds the vertical pass.
        HorizontalPassBitmap = New Bitmap(s.dstWidth, s.srcHeight)
        ResultBitmap = New Bitmap(s.dstWidth, s.dstHeight)
        prgbar2 = 0
        frm1.PBar2.Value = 0
        ' The maximum covers the pixels of both passes, and the bar is refreshed once per row.
        frm1.PBar2.Maximum = s.dstWidth * s.srcHeight + s.dstWidth * s.dstHeight

        Dim dst_width As Integer = s.dstWidth
        Dim dst_height As Integer = s.srcHeight

        init(True)
        setMem(SourceBitmap)
        For dst_y = 0 To dst_height - 1
            For dst_x = 0 To dst_width - 1
                decimate(HorizontalPassBitmap, dst_x, dst_y, True)
                prgbar2 = prgbar2 + 1
            Next
            frm1.PBar2.Value = prgbar2
        Next

        dst_width = s.dstWidth
        dst_height = s.dstHeight

        init(False)
        ' The arrays are reloaded from the intermediate bitmap, so the vertical decimate calls
        ' read the horizontal result.
        setMem(HorizontalPassBitmap)
        For dst_y = 0 To dst_height - 1
            For dst_x = 0 To dst_width - 1
                decimate(ResultBitmap, dst_x, dst_y, False)
                prgbar2 = prgbar2 + 1
            Next
            frm1.PBar2.Value = prgbar2
        Next
        Dim myImageCodecInfo As System.Drawing.Imaging.ImageCodecInfo = Nothing
        ' The extension match ignores case. ".jpg" and ".png" get "+" in place of the extension's
        ' dot. Any other file, ".jpeg" included, is saved as PNG under its whole name and "+.png",
        ' so a PNG of the same base name is not written over.
        If StrConv(fexNm, VbStrConv.Lowercase) = ".jpg" Then
            imgNm = Mid(fNm, 1, Len(fNm) - Len(fexNm)) & "+.jpg"
            Dim myEncoderParameters As New System.Drawing.Imaging.EncoderParameters(1)
            Dim myEncoderParameter As New _
            System.Drawing.Imaging.EncoderParameter( _
            System.Drawing.Imaging.Encoder.Quality, 95L)
            myEncoderParameters.Param(0) = myEncoderParameter
            ' Searches the installed encoders for JPEG and saves at quality 95.
            Dim myImageCodecInfos As System.Drawing.Imaging.ImageCodecInfo() = System.Drawing.Imaging.ImageCodecInfo.GetImageEncoders()
            Dim i As Integer
            For i = 0 To myImageCodecInfos.Length - 1
                myImageCodecInfo = myImageCodecInfos(i)
                If myImageCodecInfo.MimeType = "image/jpeg" Then
                    Exit For
                End If
            Next
            If myImageCodecInfo Is Nothing Then
                Return
            End If
            ResultBitmap.Save(imgNm, myImageCodecInfo, myEncoderParameters)
        ElseIf StrConv(fexNm, VbStrConv.Lowercase) = ".png" Then
            imgNm = Mid(fNm, 1, Len(fNm) - Len(fexNm)) & "+.png"
            ResultBitmap.Save(imgNm, System.Drawing.Imaging.ImageFormat.Png)
        Else
            imgNm = fNm & "+.png"
            ResultBitmap.Save(imgNm, System.Drawing.Imaging.ImageFormat.Png)
        End If
        ' Releases both bitmaps and the channel arrays before the next file; the caller disposes
        ' SourceBitmap.
        ResultBitmap.Dispose()
        HorizontalPassBitmap.Dispose()
        rx = Nothing
        gx = Nothing
        bx = Nothing

    End Sub

End Module
