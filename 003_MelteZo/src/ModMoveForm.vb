''' <summary>
''' Lets a form without border or caption be dragged: its WndProc hands every WM_NCHITTEST here and
''' skips the base handler, so the answer is set on the message itself.
''' </summary>
Module ModMoveForm
    Private Const HTCLIENT As Integer = 1
    Private Const HTCAPTION As Integer = 2

    ''' <summary>
    ''' A point inside rcClient (client coordinates) is client area, so the controls there take the
    ''' mouse; any other point on the form is answered as the caption, which Windows drags.
    ''' </summary>
    Public Sub FakeCaptionForCaptionlessWindow(ByVal frm As Form, ByRef m As Message, ByVal rcClient As Rectangle)
        Try
            ' LParam holds the screen point as two signed 16-bit words, x low and y high.
            Dim lParam As Long = m.LParam.ToInt64()
            Dim ptClient As Point = frm.PointToClient(New Point(CInt(((lParam + &H8000L) And &HFFFFL) - &H8000L), CInt((((lParam >> 16) + &H8000L) And &HFFFFL) - &H8000L)))
            If rcClient.Contains(ptClient) Then
                m.Result = New IntPtr(HTCLIENT)
            ElseIf frm.ClientRectangle.Contains(ptClient) Then
                m.Result = New IntPtr(HTCAPTION)
            End If
        Catch ex As Exception
            MakeErroLog(Date.Now.ToLongDateString() & " - " & Date.Now.ToLongTimeString, Err.Number, Err.Description, "FakeCaptionForCaptionlessWindow", "ModMoveForm", "MelteZo")
        End Try
    End Sub
End Module
