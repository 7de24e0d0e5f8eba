' Deletes matrix files and folders shown in the main form's folder trees, and marks a new matrix
' entry in the second tree. EliminarMyC asks for confirmation, deletes each selected folder of
' treeList2 through EliminarCarpeta, then reloads treeList2 from the folder selected in treeList1.
' The two-argument EliminarMatriz removes a matrix's sibling files, its image folder and its two
' tables. The one-argument overload deletes a whole folder after confirmation. Unexpected errors
' are shown in a centred message box built from Variables_Globales.Titulo.
Imports FoxPro
Imports System.Data.SqlServerCe
Imports System.IO
Imports DevExpress.Utils
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraTreeList.Nodes


Partial Public Class Principal
	Inherits System.Windows.Forms.Form

	Public Sub CrearMatriz()

		' Empties the shared point, parent-point, control and image collections so the new matrix
		' starts with no leftover data.
		Variables_Globales.Limpiar_Coleccion(Variables_Globales.ColeccionPuntos)
		Variables_Globales.Limpiar_Coleccion(Variables_Globales.ColeccionPuntos_Padres)
		Variables_Globales.Limpiar_Coleccion(Variables_Globales.DatosControles)
		Variables_Globales.Limpiar_Coleccion(Variables_Globales.DatosImagenes)
		Dim ruta As String
		Dim Dir As FileInfo
		Dim dc As TreeListNode
		dc = Nothing

		Try
			Crear_Carpeta("M")
			' If no node is focused this throws, and the Catch reports it.
			treeList2.FocusedNode.Nodes.TreeList.ShowEditor()
			If Variables_Globales.Wizard = True Then
				treeList2.selection(0).imageIndex = 7
			End If
			' Runs after the Wizard check, so if both flags are set the icon ends as 15.
			If Variables_Globales.Ensamblado = True Then
				treeList2.selection(0).imageIndex = 15
			End If
		Catch ex As Exception
			Variables_Globales.Titulo(1) = "CrearMatriz"
			Variables_Globales.Titulo(2) = ex.ToString
			Variables_Globales.mensaje = Variables_Globales.Centrar_MsgBox(Variables_Globales.Titulo, 2)
			Variables_Globales.Opcion = MsgBox(Variables_Globales.mensaje, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "ERROR INESPERADO")
		End Try
	End Sub

	Public Sub EliminarMyC()
		If treeList2.State <> 5 Then
			Dim Opc As Byte
			Opc = MsgBox("Confirma que desea eliminar todos los archivos y/o carpetas seleccionados ?", CType(MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.Critical, MsgBoxStyle),
							 "Eliminar")
			If Opc = vbYes Then
				' Walks backwards because EliminarCarpeta removes selection(i) from the tree; with
				' three selected nodes it removes index 2, then 1, then 0, so lower indices stay
				' valid.
				For i As Integer = treeList2.Selection.Count - 1 To 0 Step -1
					If Not IsDBNull(treeList2.Selection(i)) Then
						EliminarCarpeta(treeList2.Selection(i).GetDisplayText("FullName2"), i)
					End If
				Next
				' Rebuilds the list from scratch so it matches what is left on disk.
				treeList2.ClearNodes()
				InitFolders(treeList1.Selection(0).GetDisplayText("FullName"), Nothing, treeList2, True)
				MsgBox("Los archivos fueron eliminados correctamente", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Eliminar")
			End If
		End If
	End Sub

	Public Sub EliminarMatriz(ByVal filename As String, i As Integer)

		Dim ruta, Matriz As String
		Dim conex As OleDbConnection
		Dim Conectado As Boolean

		Try
			File.Delete(filename)
			' Sibling files share the base name, e.g. "a.mat" gives "a.wiz" and "a.img".
			File.Delete(filename.Replace(".mat", ".wiz"))
			File.Delete(filename.Replace(".mat", ".img"))

			Matriz = Variables_Globales.ObtenerNombreMatriz(filename)
			' Stripping the matrix name leaves its folder, e.g. "C:\M\a.mat" with name "a.mat"
			' gives "C:\M\".
			Variables_Globales.DirectorioMatrices = filename.Replace(Matriz, "")

			If Directory.Exists(Variables_Globales.DirectorioMatrices & Matriz.Replace(".mat", "IMG")) Then
				' The preview image is released first because it may keep a file inside the folder
				' open.
				If Not IsNothing(PictureBox2.Image) Then
					PictureBox2.Image.Dispose()
					PictureBox2.Image = Nothing
				End If
				Directory.Delete(Variables_Globales.DirectorioMatrices & Matriz.Replace(".mat", "IMG"), True)
			End If

			Fox_Conexion_Nueva(Variables_Globales.DirectorioMatrices, conex, Conectado)
			' Drops table "a" and then "actl" for matrix "a.mat".
			Drop_Tabla(conex, Matriz.Replace(".mat", ""))
			Drop_Tabla(conex, Matriz.Replace(".mat", "ctl"))

		Catch ex As Exception
			Variables_Globales.Titulo(1) = "EliminarMatriz"
			Variables_Globales.Titulo(2) = ex.ToString
			Variables_Globales.mensaje = Variables_Globales.Centrar_MsgBox(Variables_Globales.Titulo, 2)
			Variables_Globales.Opcion = MsgBox(Variables_Globales.mensaje, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "ERROR INESPERADO")
		End Try

	End Sub

	Public Sub EliminarCarpeta(ByVal filename As String, i As Integer)

		Dim Img As Image
		Try
			If Not IsNothing(PictureBox2.Image) Then
				PictureBox2.Image.Dispose()
			End If
			' Forcing collection and finalizers releases file handles held by the disposed image
			' before the folder is deleted.
			GC.Collect()
			GC.WaitForPendingFinalizers()
			PictureBox2.Image = Image.FromFile(IO.Path.Combine(Application.StartupPath, "Gen.sys"))
			Directory.Delete(filename, True)
			' Removal is by selection index, which is why the caller iterates in reverse.
			treeList2.Nodes.Remove(treeList2.Selection(i))
			treeList2.Columns.Item(3).SortOrder = System.Windows.Forms.SortOrder.Ascending

			Dim nd As TreeListNode
			nd = treeList1.Selection(0)
			treeList1.Selection(0).Nodes.Clear()
			' Reloads the children of treeList1's selected node so the deleted folder disappears
			' there too.
			InitFolders(nd.GetDisplayText("FullName"), nd, treeList1, True)
		Catch ex As Exception
			Variables_Globales.Titulo(1) = "EliminarCarpeta"
			Variables_Globales.Titulo(2) = ex.ToString
			Variables_Globales.mensaje = Variables_Globales.Centrar_MsgBox(Variables_Globales.Titulo, 2)
			Variables_Globales.Opcion = MsgBox(Variables_Globales.mensaje, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "ERROR INESPERADO")
		End Try

	End Sub

	Public Function EliminarMatriz(ByVal Filename As String) As Boolean
		' Any error jumps to L0 and returns False, even after the user confirmed.
		On Error GoTo L0
		Dim Matriz As String

		EliminarMatriz = False

		If Directory.Exists(Filename) Then
			Matriz = Variables_Globales.ObtenerNombreMatriz(Filename)
			Dim Msg As String = "Confirma que desea eliminar " & Matriz & "?"
			If MsgBox(Msg, CType(MsgBoxStyle.Question + MsgBoxStyle.YesNo +
					 MsgBoxStyle.Critical, MsgBoxStyle), "Eliminar Matriz") = vbYes Then
				EliminarMatriz = True
				Directory.Delete(Filename, True)
				MsgBox("La Matriz fue eliminada correctamente", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Eliminar Matriz")
			End If
		End If
		Exit Function
L0:
		Return False

	End Function

End Class
