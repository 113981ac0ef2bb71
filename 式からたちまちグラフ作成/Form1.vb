''' <summary>
''' Plots the formula in TextBox1 into a fresh bitmap shown in PictureBox1. Grid and axes are drawn
''' first, then the column formulas are evaluated as one batch and neighbouring points are joined.
''' On an evaluation error the message is shown and the picture keeps only the grid and axes.
''' </summary>
Public Class Form1
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Const scale As Integer = 20 '1目盛りのピクセル数
        Dim w As Integer = PictureBox1.Width
        Dim h As Integer = PictureBox1.Height
        Dim cx As Integer = w \ 2 '原点
        Dim cy As Integer = h \ 2
        Dim gc As New GraphColor
        Dim bmp As New Bitmap(w, h)

        Using g As Graphics = Graphics.FromImage(bmp)
            g.Clear(Color.White)
            Using p As New Pen(gc.grid) '目盛り線
                ' Starting at cx Mod scale puts a grid line through the origin, e.g. cx = 125
                ' gives 5, 25, …, 125.
                For i As Integer = cx Mod scale To w - 1 Step scale
                    g.DrawLine(p, i, 0, i, h - 1)
                Next
                For i As Integer = cy Mod scale To h - 1 Step scale
                    g.DrawLine(p, 0, i, w - 1, i)
                Next
            End Using
            Using p As New Pen(gc.jiku) '軸
                g.DrawLine(p, cx, 0, cx, h - 1)
                g.DrawLine(p, 0, cy, w - 1, cy)
            End Using

            '列ごとにxを数値に置き換えた式
            Dim s(w - 1) As String
            For i As Integer = 0 To w - 1
                ' Column i stands for x = (i - cx) / scale, so column cx + 40 becomes (2).
                s(i) = TextBox1.Text.Replace("x", "(" & (i - cx) / scale & ")")
            Next
            Try
                Dim y() As Double = New Eval.Eval().Evaluate(s)
                Using p As New Pen(gc.Graph) 'グラフ
                    For i As Integer = 0 To w - 2
                        '無限大・NaNの点は飛ばす
                        If Math.Abs(y(i)) <= Double.MaxValue AndAlso Math.Abs(y(i + 1)) <= Double.MaxValue Then
                            ' Screen y grows downward, so the value is subtracted from cy.
                            g.DrawLine(p, i, CSng(cy - y(i) * scale), i + 1, CSng(cy - y(i + 1) * scale))
                        End If
                    Next
                End Using
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
        End Using
        PictureBox1.Image = bmp
    End Sub
End Class
