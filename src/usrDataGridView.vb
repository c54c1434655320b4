''' <summary>
''' The results grid: a DataGridView that draws BackImage as its background, behind the rows.
''' </summary>
Public Class usrDataGridView
    Inherits DataGridView

    Public Property BackImage As Image

    Protected Overrides Sub PaintBackground(ByVal graphics As Graphics, ByVal clipBounds As Rectangle, ByVal gridBounds As Rectangle)
        MyBase.PaintBackground(graphics, clipBounds, gridBounds)
        If BackImage IsNot Nothing Then graphics.DrawImage(BackImage, gridBounds.Location)
    End Sub

End Class
