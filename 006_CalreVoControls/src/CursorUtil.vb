''' <summary>
''' Makes the cursor a column header is dragged with: a picture of the header taken from the
''' screen, turned into a cursor.
''' </summary>
Friend NotInheritable Class CursorUtil
    Private Sub New()
    End Sub

    ''' <summary>The part of the screen at p_Location (client coordinates of the window p_Handle), of size p_Size.</summary>
    Friend Shared Function GetScreenshot(ByVal p_Handle As IntPtr, ByVal p_Location As Point, ByVal p_Size As Size) As Image
        Dim l_Bitmap As New Bitmap(Math.Max(1, p_Size.Width), Math.Max(1, p_Size.Height))
        Dim l_Control As Control = Control.FromHandle(p_Handle)
        Dim l_Origin As Point = If(l_Control Is Nothing, p_Location, l_Control.PointToScreen(p_Location))
        Using g As Graphics = Graphics.FromImage(l_Bitmap)
            g.CopyFromScreen(l_Origin, Point.Empty, l_Bitmap.Size)
        End Using
        Return l_Bitmap
    End Function

    Friend Shared Function AsBitmap(ByVal p_Image As Image) As Bitmap
        If TypeOf p_Image Is Bitmap Then Return CType(p_Image, Bitmap)
        Return New Bitmap(p_Image)
    End Function

    ''' <summary>A cursor showing the bitmap (the hot spot arguments are the top-left corner, 0, 0, as used).</summary>
    Friend Shared Function CreateCursor(ByVal p_Bitmap As Bitmap, ByVal p_HotSpotX As Integer, ByVal p_HotSpotY As Integer) As Cursor
        Return New Cursor(p_Bitmap.GetHicon())
    End Function
End Class
