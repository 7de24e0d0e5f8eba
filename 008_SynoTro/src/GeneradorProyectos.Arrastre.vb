Imports DevExpress.XtraGrid.Views.Grid.ViewInfo

' Dragging the project's items: from GridEnsamblados onto a row of the budget (GridAgrupadores), or onto another row
' of GridEnsamblados to move it there.
Partial Public Class GeneradorProyectos

    Private Sub GridViewEns_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles GridViewEns.MouseDown
        Dim hitInfo As GridHitInfo = GridViewEns.CalcHitInfo(New Point(e.X, e.Y))
        downHitInfo = Nothing
        If Control.ModifierKeys <> Keys.None Then Exit Sub
        If e.Button = MouseButtons.Left AndAlso hitInfo.InRow Then downHitInfo = hitInfo
    End Sub

    ''' <summary>
    ''' Once the mouse leaves the drag box around the row pressed, that row (FilSel) is dragged.
    ''' </summary>
    Private Sub GridViewEns_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles GridViewEns.MouseMove
        If e.Button <> MouseButtons.Left OrElse downHitInfo Is Nothing Then Exit Sub
        Dim tamaño As Size = SystemInformation.DragSize
        Dim caja As New Rectangle(New Point(downHitInfo.HitPoint.X - tamaño.Width \ 2, downHitInfo.HitPoint.Y - tamaño.Height \ 2), tamaño)
        If caja.Contains(New Point(e.X, e.Y)) Then Exit Sub
        FilSel = downHitInfo.RowHandle
        downHitInfo = Nothing
        GridEnsamblados.DoDragDrop(GridViewEns.GetDataRow(FilSel), DragDropEffects.Move)
    End Sub

    Private Sub GridAgrupadores_DragOver(ByVal sender As Object, ByVal e As DragEventArgs) Handles GridAgrupadores.DragOver, GridEnsamblados.DragOver
        If e.Data.GetDataPresent(GetType(DataRow)) Then e.Effect = DragDropEffects.Move Else e.Effect = DragDropEffects.None
    End Sub

    Private Sub GridAgrupadores_DragDrop(ByVal sender As Object, ByVal e As DragEventArgs) Handles GridAgrupadores.DragDrop
        Dim hitInfo As GridHitInfo = GridViewAgrupa.CalcHitInfo(GridAgrupadores.PointToClient(New Point(e.X, e.Y)))
        If hitInfo.InRow Then Soltar_En_Presupuesto(hitInfo.RowHandle)
    End Sub

    Private Sub GridEnsamblados_DragDrop(ByVal sender As Object, ByVal e As DragEventArgs) Handles GridEnsamblados.DragDrop
        Dim hitInfo As GridHitInfo = GridViewEns.CalcHitInfo(GridEnsamblados.PointToClient(New Point(e.X, e.Y)))
        If Not hitInfo.InRow OrElse hitInfo.RowHandle = FilSel Then Exit Sub
        MueveFilaEns(hitInfo.RowHandle)
        Determina_Niveles_Ens()
    End Sub

End Class
