''' <summary>
''' Drives Form1 from outside: it enters the formula x, clicks the only button and samples the
''' bitmap left in the picture box at two pixels.
''' </summary>
Public Class Form1Tests
    <Fact>
    Public Sub ClickDrawsCurveOfFormula()
        Using f As New 式からたちまちグラフ作成.Form1()
            f.Show()
            f.Controls.OfType(Of TextBox)().Single().Text = "x"
            f.Controls.OfType(Of Button)().Single().PerformClick()
            Dim box As PictureBox = f.Controls.OfType(Of PictureBox)().Single()
            Dim bmp As Bitmap = CType(box.Image, Bitmap)
            ' The origin is computed with the same integer division Form1 uses, so the offsets
            ' land on the same pixels.
            Dim cx As Integer = box.Width \ 2
            Dim cy As Integer = box.Height \ 2
            Dim curve As Integer = New 式からたちまちグラフ作成.GraphColor().Graph.ToArgb()
            ' 20 pixels a unit: (2, 2) is on y = x, (2, -2) is not.
            Assert.Equal(curve, bmp.GetPixel(cx + 40, cy - 40).ToArgb())
            Assert.NotEqual(curve, bmp.GetPixel(cx + 40, cy + 40).ToArgb())
        End Using
    End Sub
End Class
