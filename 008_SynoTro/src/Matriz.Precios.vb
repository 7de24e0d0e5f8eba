' Builds the price block of the form inside a group box supplied by the caller. It creates three
' caption labels and three value labels and lays them out as two aligned columns of three rows. It
' gives all six the same Tag and AccessibleName, and names each one from a shared counter. Any
' exception is reported in a critical message box instead of being thrown to the caller.
Imports FoxPro
Imports System.Drawing.Drawing2D
Imports DevExpress.XtraEditors
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraBars

Partial Public Class Matriz
    Inherits DevExpress.XtraEditors.XtraForm

    Private Sub ArmaPrecios(ByRef group As GroupBox)

        Try
            etiCostoDirecto = New Label
            etiImportePorUnidad = New Label
            etiPrecioVenta = New Label
            lblCostoDirecto = New Label
            lblImportePorUnidad = New Label
            lblPrecioVenta = New Label

            group.Controls.Add(etiCostoDirecto)
            group.Controls.Add(etiImportePorUnidad)
            group.Controls.Add(etiPrecioVenta)
            group.Controls.Add(lblCostoDirecto)
            group.Controls.Add(lblImportePorUnidad)
            group.Controls.Add(lblPrecioVenta)

            etiCostoDirecto.Text = "Costo directo: "
            etiImportePorUnidad.Text = "Importe por Unidad: "
            etiPrecioVenta.Text = "Precio de venta: "
            ' The value labels start with only a currency sign, so they read as empty amounts
            ' until other code writes into them.
            lblCostoDirecto.Text = "$ "
            lblImportePorUnidad.Text = "$"
            lblPrecioVenta.Text = "$"

            ' The rows sit 33 pixels apart, at Top 20, 53 and 86, and each value label copies the
            ' Top of its caption so the two stay on one line.
            etiCostoDirecto.Top = 20
            etiImportePorUnidad.Top = 53
            etiPrecioVenta.Top = 86
            lblCostoDirecto.Top = etiCostoDirecto.Top
            lblImportePorUnidad.Top = etiImportePorUnidad.Top
            lblPrecioVenta.Top = etiPrecioVenta.Top

            etiCostoDirecto.Left = 10
            etiImportePorUnidad.Left = etiCostoDirecto.Left
            etiPrecioVenta.Left = etiCostoDirecto.Left
            ' The value column starts at Left 10 + 132 = 142, which leaves room for the widest
            ' caption, "Importe por Unidad: ".
            lblCostoDirecto.Left = etiCostoDirecto.Left + 132
            lblImportePorUnidad.Left = lblCostoDirecto.Left
            lblPrecioVenta.Left = lblCostoDirecto.Left

            etiCostoDirecto.Tag = "Label"
            etiImportePorUnidad.Tag = "Label"
            etiPrecioVenta.Tag = "Label"
            lblCostoDirecto.Tag = "Label"
            lblImportePorUnidad.Tag = "Label"
            lblPrecioVenta.Tag = "Label"

            ' The counter is incremented before each assignment. If it holds n on entry, the
            ' labels are named n+1 to n+6 in creation order and the counter ends at n+6.
            IndiceNombre = IndiceNombre + 1
            etiCostoDirecto.Name = IndiceNombre
            IndiceNombre = IndiceNombre + 1
            etiImportePorUnidad.Name = IndiceNombre
            IndiceNombre = IndiceNombre + 1
            etiPrecioVenta.Name = IndiceNombre
            IndiceNombre = IndiceNombre + 1
            lblCostoDirecto.Name = IndiceNombre
            IndiceNombre = IndiceNombre + 1
            lblImportePorUnidad.Name = IndiceNombre
            IndiceNombre = IndiceNombre + 1
            lblPrecioVenta.Name = IndiceNombre

            etiCostoDirecto.AccessibleName = "Precios"
            etiImportePorUnidad.AccessibleName = "Precios"
            etiPrecioVenta.AccessibleName = "Precios"
            lblCostoDirecto.AccessibleName = "Precios"
            lblImportePorUnidad.AccessibleName = "Precios"
            lblPrecioVenta.AccessibleName = "Precios"

            ' Only the three value labels get a description, which tells them apart beyond their
            ' numeric Name. The captions are marked only by the shared "Precios" group.
            lblCostoDirecto.AccessibleDescription = "LblCostoDirecto"
            lblImportePorUnidad.AccessibleDescription = "LblImportePorUnidad"
            lblPrecioVenta.AccessibleDescription = "LblPrecioVenta"

            ' All six labels get the same TabIndex, one above the group's own.
            etiCostoDirecto.TabIndex = group.TabIndex + 1
            etiImportePorUnidad.TabIndex = group.TabIndex + 1
            etiPrecioVenta.TabIndex = group.TabIndex + 1
            lblCostoDirecto.TabIndex = group.TabIndex + 1
            lblImportePorUnidad.TabIndex = group.TabIndex + 1
            lblPrecioVenta.TabIndex = group.TabIndex + 1


        Catch ex As Exception
            ' Slot 1 holds the procedure name and slot 2 the full exception text. The 2 passed to
            ' Centrar_MsgBox matches the number of filled slots.
            Titulo(1) = "ArmaPrecios"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, vbCritical, "ERROR INESPERADO")
        End Try
    End Sub
End Class
