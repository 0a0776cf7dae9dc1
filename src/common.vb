''' <summary>
''' Scales an image file into a new square bitmap of piSize pixels and hands it back through poImg.
''' </summary>
Module common
    Public Const gc_MyDrive As String = "?"
    Public Sub csb_SetSmallIcon(ByVal psIcon As String, ByVal piSize As Integer, ByRef poImg As Image)
        Dim g As Graphics
        Dim oDoc As New System.Drawing.Bitmap(psIcon)
        Dim oCanvas As New System.Drawing.Bitmap(piSize, piSize)
        g = Graphics.FromImage(oCanvas)
        Dim oBit As New System.Drawing.Bitmap(oDoc, piSize, piSize)
        g.DrawImage(oBit, 0, 0)
        ' poImg receives oCanvas, which is not disposed here, while the intermediate bitmaps are.
        poImg = oCanvas
        g.Dispose()
        oBit.Dispose()
        oDoc.Dispose()
    End Sub
End Module
