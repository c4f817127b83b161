''' <summary>
''' Keeps source and destination sizes, a mode and four specified values in one shared object that
''' every GetInstance caller reads and writes; show lists their current values in a message box.
''' </summary>
Public Class Setting
    Public srcWidth As Integer = 0
    Public srcHeight As Integer = 0
    Public dstWidth As Integer = 0
    Public dstHeight As Integer = 0
    Public mode As Integer
    Public specWidth As Integer
    Public specHeight As Integer
    Public specLongSide As Integer
    Public specScale As Double

    ''' <summary>
    ''' Created once when the class is first used, so all callers share these fields.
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
        ' The specified values appear as tb1 to tb4 in the message.
        msg &= "tb1: " & specWidth & vbCrLf
        msg &= "tb2: " & specHeight & vbCrLf
        msg &= "tb3: " & specLongSide & vbCrLf
        msg &= "tb4: " & specScale & vbCrLf
        MsgBox(msg)
    End Sub
End Class
