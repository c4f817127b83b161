Public Class Setting
    Public srcWidth As Integer = 0
    Public srcHeight As Integer = 0
    Public dstWidth As Integer = 0
    Public dstHeight As Integer = 0
    Public mode As Integer
    Public ExtraValue1 As Integer
    Public ExtraValue2 As Integer
    Public ExtraValue3 As Integer
    Public ExtraValue4 As Double

    ''' <summary>
    ''' Built once on first use of the class; GetInstance always returns this same object, so a
    ''' value set anywhere is seen everywhere.
    ''' </summary>
    Private Shared _setting As New Setting
    Public Shared Function GetInstance() As Setting
        Return _setting
    End Function

    ''' <summary>
    ''' Private, so _setting stays the only instance.
    ''' </summary>
    Private Sub New()
    End Sub

    Public Sub show()
        Dim msg As String = ""
        msg &= "srcWidth: " & srcWidth & vbCrLf
        msg &= "srcHeight: " & srcHeight & vbCrLf
        msg &= "dstWidth: " & dstWidth & vbCrLf
        msg &= "dstHeight: " & dstHeight & vbCrLf
        msg &= "mode: " & mode & vbCrLf
        ' The extra values appear as tb1 to tb4 in the message.
        msg &= "tb1: " & ExtraValue1 & vbCrLf
        msg &= "tb2: " & ExtraValue2 & vbCrLf
        msg &= "tb3: " & ExtraValue3 & vbCrLf
        msg &= "tb4: " & ExtraValue4 & vbCrLf
        MsgBox(msg)
    End Sub
End Class
