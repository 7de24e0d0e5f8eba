' Evaluates per-control rules that disable or re-enable form controls, and loads pictures into
' PictureBox controls. Verifica_Habilitados feeds each rule in DatosHabilitados to
' Analiza_Habilitados. That routine reads the state of the controls named in the rule through
' DatosUser, turns the rule into arithmetic and evaluates it. It then grays out or restores the
' target control, keeping the original colours in ColoresControles. Through HabYDeshabilitarImagen
' and DeshabilitarImagen it also hides or shows the control's linked picture inside the replica
' container. Asignar_Imagen and MostrarImagen stand apart and choose an image to load from a file
' path.
Imports System.IO
Imports System.Runtime.InteropServices
Imports DevExpress.XtraEditors

Partial Public Module Variables_Globales

	Public Sub Verifica_Habilitados(Search As String, replica As Control)
        Dim c As DatosHabilitadosItems
        Dim item As String

        ' The first pass may disable or re-enable controls, and Analiza_Habilitados counts a
        ' disabled control as a satisfied term, so the second pass re-evaluates every rule against
        ' the Enabled states the first pass left.
        For Each c In DatosHabilitados
            item = Search
            Analiza_Habilitados(c.Habilitado, c.Control, item, replica)
        Next
        For Each c In DatosHabilitados
            item = Search
            Analiza_Habilitados(c.Habilitado, c.Control, item, replica)
        Next

	End Sub

	''' <summary>
	''' Cadena holds Name:Value terms joined by AND or OR, with optional parentheses. Each term
	''' becomes 1 or 0. A positive result disables Ctrl, and any other result re-enables Ctrl if it
	''' is currently disabled.
	''' </summary>
	Public Sub Analiza_Habilitados(Cadena As String, ByRef Ctrl As Control, Search As String, replica As Control)
		Dim Cvar As String
		Dim Ctext As String
		Dim i As Integer
		Dim xchr As String
		Dim xOper As Boolean
		Dim Evaluar As Double
		Dim Error0 As Boolean
		Dim Cbox As ComboBox

		On Error GoTo Err

		' A rule of TRUE, in any case, leaves Ctrl untouched.
		If Cadena.ToUpper = "TRUE" Then
			Exit Sub
		End If

		' The replacements are case-sensitive and need a space on each side, so only " AND " and "
		' OR " convert. Example: "A:X AND (B:Y OR C:Z)" becomes "A:X * (B:Y + C:Z)"; if the terms
		' come out 1, 0 and 1, the result is 1*(0+1)=1.
		Cadena = Cadena.Replace(" AND ", " * ")
		Cadena = Cadena.Replace(" OR ", " + ")

		' evaluarC receives the 0/1 substitutions, while Cadena stays intact for scanning.
		Dim evaluarC = Cadena

		xOper = True
		' Characters before the colon build the name in Cvar and later ones build the value in
		' Ctext. Parentheses are dropped, and spaces are kept and trimmed later. xOper is True
		' while the name is being read.
		For i = 1 To Cadena.Length
			xchr = Mid(Cadena, i, 1)
			If xchr <> "(" And xchr <> ")" Then
				If xchr <> ":" And xchr <> "+" And xchr <> "*" Then
					If xOper = True Then
						Cvar = Cvar & xchr
					Else
						Ctext = Ctext & xchr
					End If
				Else
					' A colon switches to reading the value. An operator only switches when no
					' colon was seen before it.
					If xOper = True Then
						xOper = Not xOper
					End If
				End If
				' Each operator closes the term in front of it.
				If xchr = "+" Or xchr = "*" Then
					Cvar = Trim(Cvar)
					' ItUser is not local, so if this lookup raises error 5 the handler resumes
					' and the previous term's control is still the one tested.
					ItUser = DatosUser(Trim(Cvar))
					Ctext = Trim(Ctext)
					' A combo term is 1 when the selected item matches the value, ignoring case
					' and outer spaces, or when the combo is disabled.
					If ItUser.Control.Tag = "ComboBox" Then
						Cbox = CType(ItUser.Control, ComboBox)
                        Dim Dx = Trim(CStr(UCase(Cbox.SelectedItem)))

						If Dx = Trim(Ctext.ToUpper) Or ItUser.Control.Enabled = False Then
							' The search text is the trimmed Cvar:Ctext, so a term written with
							' spaces around the colon is not found and stays unreplaced in
							' evaluarC.
							evaluarC = ReemplazarPrimero(evaluarC, Cvar & ":" & Ctext, "1")
						Else
							evaluarC = ReemplazarPrimero(evaluarC, Cvar & ":" & Ctext, "0")
						End If
					ElseIf ItUser.Control.Tag = "Tree" Then
                        ' A Tree with no selected node gives 0 even when disabled. For the Tree
                        ' named in CtrlReplica, the Search argument is compared in place of its
                        ' node text.
                        If IsNothing(CType(ItUser.Control, Tree).TreeView1.SelectedNode) = False Then
                            If ItUser.Control.Name <> CtrlReplica Then
                                If Trim(UCase(CType(ItUser.Control, Tree).TreeView1.SelectedNode.Text)) = Trim(Ctext.ToUpper) Or ItUser.Control.Enabled = False Then
                                    evaluarC = ReemplazarPrimero(evaluarC, Cvar & ":" & Ctext, "1")
                                Else
                                    evaluarC = ReemplazarPrimero(evaluarC, Cvar & ":" & Ctext, "0")
                                End If
                            Else
                                If Trim(UCase(Search)) = Trim(Ctext.ToUpper) Then
                                    evaluarC = ReemplazarPrimero(evaluarC, Cvar & ":" & Ctext, "1")
                                Else
                                    evaluarC = ReemplazarPrimero(evaluarC, Cvar & ":" & Ctext, "0")
                                End If
                            End If
                        Else
                            evaluarC = ReemplazarPrimero(evaluarC, Cvar & ":" & Ctext, "0")
                        End If
                    ElseIf ItUser.Control.Tag = "Check" Then
						' The value VERDADERO, in any case, expects the box checked; any other
						' text expects it unchecked.
						Dim opc As Boolean
						If Trim(Ctext.ToUpper) = "VERDADERO" Then
							opc = True
						Else
							opc = False
						End If
						If CType(ItUser.Control, CheckBox).Checked = opc Or ItUser.Control.Enabled = False Then
							evaluarC = ReemplazarPrimero(evaluarC, Cvar & ":" & Ctext, "1")
						Else
							evaluarC = ReemplazarPrimero(evaluarC, Cvar & ":" & Ctext, "0")
						End If
					Else
						' Any tag other than ComboBox, Tree or Check is cast to RadioButton here.
						' If the cast fails, the error box appears and the sub ends.
						Dim opc As Boolean
						If Trim(Ctext.ToUpper) = "VERDADERO" Then
							opc = True
						Else
							opc = False
						End If
						If CType(ItUser.Control, RadioButton).Checked = opc Or ItUser.Control.Enabled = False Then
							evaluarC = ReemplazarPrimero(evaluarC, Cvar & ":" & Ctext, "1")
						Else
							evaluarC = ReemplazarPrimero(evaluarC, Cvar & ":" & Ctext, "0")
						End If
					End If
					' Resets the scanner for the next term.
					xOper = True
					Cvar = ""
					Ctext = ""
				End If
			End If
		Next i

		' The last term has no operator after it and is handled here. Replace substitutes every
		' occurrence of the text, the tags are tested in separate If blocks, and Radio needs its
		' explicit tag.
		If Cvar <> "" Then
			Cvar = Trim(Cvar)
			ItUser = DatosUser(Trim(Cvar))
			Ctext = Trim(Ctext)
			If ItUser.Control.Tag = "ComboBox" Then
				Cbox = CType(ItUser.Control, ComboBox)
                Dim Dx = Trim(CStr(UCase(Cbox.SelectedItem)))

				If Dx = Trim(Ctext.ToUpper) Or ItUser.Control.Enabled = False Then
					evaluarC = evaluarC.Replace(Cvar & ":" & Ctext, "1")
				Else
					evaluarC = evaluarC.Replace(Cvar & ":" & Ctext, "0")
				End If
			End If
			If ItUser.Control.Tag = "Tree" Then
                If IsNothing(CType(ItUser.Control, Tree).TreeView1.SelectedNode) = False Then
                    If ItUser.Control.Name <> CtrlReplica Then
                        If Trim(UCase(CType(ItUser.Control, Tree).TreeView1.SelectedNode.Text)) = Trim(Ctext.ToUpper) Or ItUser.Control.Enabled = False Then
                            evaluarC = evaluarC.Replace(Cvar & ":" & Ctext, "1")
                        Else
                            evaluarC = evaluarC.Replace(Cvar & ":" & Ctext, "0")
                        End If
                    Else
                        If Trim(UCase(Search)) = Trim(Ctext.ToUpper) Then
                            evaluarC = evaluarC.Replace(Cvar & ":" & Ctext, "1")
                        Else
                            evaluarC = evaluarC.Replace(Cvar & ":" & Ctext, "0")
                        End If
                    End If
                Else
                    evaluarC = evaluarC.Replace(Cvar & ":" & Ctext, "0")
                End If
            End If
			If ItUser.Control.Tag = "Check" Then
				Dim opc As Boolean
				If Trim(Ctext.ToUpper) = "VERDADERO" Then
					opc = True
				Else
					opc = False
				End If
				If CType(ItUser.Control, CheckBox).Checked = opc Or ItUser.Control.Enabled = False Then
					evaluarC = evaluarC.Replace(Cvar & ":" & Ctext, "1")
				Else
					evaluarC = evaluarC.Replace(Cvar & ":" & Ctext, "0")
				End If
			End If
			If ItUser.Control.Tag = "Radio" Then
				Dim opc As Boolean
				If Trim(Ctext.ToUpper) = "VERDADERO" Then
					opc = True
				Else
					opc = False
				End If
				If CType(ItUser.Control, RadioButton).Checked = opc Or ItUser.Control.Enabled = False Then
					evaluarC = evaluarC.Replace(Cvar & ":" & Ctext, "1")
				Else
					evaluarC = evaluarC.Replace(Cvar & ":" & Ctext, "0")
				End If
			End If
		End If

        ' evaluarC now holds only digits, operators and parentheses, such as "1 * (0 + 1)".
        Evaluar = utilsEvalXls.Evaluar(evaluarC)

        ' Before graying the control, its current colours are kept under its name so the else
        ' branch can restore them.
        If Evaluar > 0 Then
            ITcolores.BackColor = Ctrl.BackColor
            ITcolores.ForeColor = Ctrl.ForeColor

            If Error0 = True Then
                ColoresControles.Remove(Ctrl.Name)
            End If

            ' If the name is already a key, Add raises error 457. The handler sets Error0 and
            ' resumes after the Add, so the colours stored first are kept rather than the gray
            ' ones of an already disabled control.
            ColoresControles.Add(ITcolores, Ctrl.Name)

            Ctrl.BackColor = System.Drawing.SystemColors.Control
            Ctrl.ForeColor = Color.Gray
            Ctrl.Enabled = False

            ' Hides the linked picture inside replica.
            HabYDeshabilitarImagen(Ctrl.Name, replica, "Deshabilitar")

        Else
            ' Only a disabled control is restored. If ColoresControles has no entry for it, error
            ' 5 is resumed and whatever ITcolores already holds is applied.
            If Ctrl.Enabled = False Then
                ITcolores = ColoresControles(Ctrl.Name)

                Ctrl.BackColor = ITcolores.BackColor
                Ctrl.ForeColor = ITcolores.ForeColor

                Ctrl.Enabled = True

                HabYDeshabilitarImagen(Ctrl.Name, replica, "Habilitar")
            End If

        End If
        Exit Sub

Err:
		' Error 5 skips only the failing statement and execution continues. Any error other than 5
		' or 457 shows the box and ends the sub.
		If Err.Number = 5 Then
			Resume Next
		End If

        If Err.Number = 457 Then
            Error0 = True
            Resume Next
        End If

		Titulo(1) = "Analiza Habilitados"
		Titulo(2) = Err.Number & "   " & Err.Description
		mensaje = Centrar_MsgBox(Titulo, 2)

		Opcion = MsgBox(mensaje, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "ERROR INESPERADO")

	End Sub

	''' <summary>
	''' Finds the picture linked to control nombre through ImgCtrl in DatosControles and toggles it,
	''' searching from the given container.
	''' </summary>
	Public Sub HabYDeshabilitarImagen(nombre As String, control As Control, operacion As String)
		Dim Nimagen As String
		Dim o As DatosControlesItems
		o = New DatosControlesItems
		On Error GoTo Err

		o = DatosControles(nombre)
		Nimagen = o.ImgCtrl

		If Nimagen = "" Then
			Exit Sub
		End If

		' CInt of a non-zero number reads as True, so "0" does nothing. Non-numeric text raises an
		' error that shows the box.
		If CInt(Nimagen) Then
			DeshabilitarImagen(Nimagen, control, operacion)
		End If

        Exit Sub

Err:
        If Err.Number = 5 Then
            Resume Next
        End If
        Titulo(1) = "Deshabilitar_CtrlImagen"
        Titulo(2) = Err.Number & "   " & Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)


        Opcion = MsgBox(mensaje, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "ERROR INESPERADO")

    End Sub

	''' <summary>
	''' Exit For ends only the loop at the current level. Outer recursion levels keep scanning their
	''' remaining children.
	''' </summary>
	Public Sub DeshabilitarImagen(nombreimagen As String, Ctrl As Control, operacion As String)
		Dim ctrolitem As Control

		Try
			For Each ctrolitem In Ctrl.Controls
				If ctrolitem.Tag = "PictureBox" And ctrolitem.Name = nombreimagen Then
					If operacion = "Deshabilitar" Then
						ctrolitem.Visible = False
					Else
						ctrolitem.Visible = True
					End If
					Exit For
				Else
                    ' Only containers tagged GroupBox, TabControl or TabPage are searched, so
                    ' pictures inside other containers are not reached.
                    If ctrolitem.Tag = "GroupBox" Or ctrolitem.Tag = "TabControl" Or ctrolitem.Tag = "TabPage" Then
                        DeshabilitarImagen(nombreimagen, ctrolitem, operacion)
					End If
				End If
			Next
		Catch ex As Exception
			Titulo(1) = "DeshabilitarImagen"
			Titulo(2) = ex.ToString
			mensaje = Centrar_MsgBox(Titulo, 2)

			Opcion = MsgBox(mensaje, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "ERROR INESPERADO")
		End Try
	End Sub

	Public Sub Asignar_Imagen(ByRef picture As PictureBox, ruta As String)
        Dim TipoArchivo As String
        Dim IconoDefaul As IconosDefaul = New IconosDefaul
        On Error GoTo Err

        ' Mid is 1-based, so starting at Length-3 yields the last four characters: "clip.avi" has
        ' length 8, starts at 5 and gives ".avi", then ".AVI". A path shorter than four characters
        ' makes the start less than 1, and the resulting error shows the box.
        TipoArchivo = Tipo_Archivo(UCase(Mid(ruta, ruta.Length - 3, ruta.Length)))

        If TipoArchivo = "Video" Then
            Dim rutaImagen As String = ""
            ' The image loaded next is read from rutaImagen as left by this call.
            UtilidadesVarias.Generar_Imagen_Desde_AVI(ruta, rutaImagen)
            picture.Image = System.Drawing.Image.FromFile(rutaImagen)
			' Every branch sets AccessibleDescription to ObtenerNombreMatriz(ruta).
			picture.AccessibleDescription = ObtenerNombreMatriz(ruta)
			picture.SizeMode = PictureBoxSizeMode.StretchImage
		ElseIf TipoArchivo = "Audio" Then
			' Path here is a value from outside this module, not System.IO.Path.
			picture.Image = System.Drawing.Image.FromFile(Path & "\Symbol Sound.gif")
			picture.AccessibleDescription = ObtenerNombreMatriz(ruta)
			picture.SizeMode = PictureBoxSizeMode.StretchImage
		ElseIf TipoArchivo = "Imagen" Then
			' GDI+ off Windows takes only "/" in a path.
			picture.Image = System.Drawing.Image.FromFile(ruta.Replace("\", IO.Path.DirectorySeparatorChar))
			picture.AccessibleDescription = ObtenerNombreMatriz(ruta)
			picture.SizeMode = PictureBoxSizeMode.StretchImage
        Else
            ' File types that fall outside Video, Audio and Imagen get a default icon.
            picture.Image = IconoDefaul.Obtener_IconoDefaul(ruta, True)
            picture.AccessibleDescription = ObtenerNombreMatriz(ruta)
            picture.SizeMode = PictureBoxSizeMode.StretchImage
        End If

        Exit Sub
Err:
		Dim n As Integer
		n = Err.Number
		Titulo(1) = "Asignar_Imagen"
		Titulo(2) = Err.Number & "   " & Err.Description
		mensaje = Centrar_MsgBox(Titulo, 2)

		Opcion = MsgBox(mensaje, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "ERROR INESPERADO")

	End Sub

	''' <summary>
	''' The first line of the file at Path names the image. That line replaces
	''' ObtenerNombreMatriz(Path) inside Path to build the image's location.
	''' </summary>
	Public Sub MostrarImagen(Path As String, ByRef Imagen As PictureBox)
        Dim fs As Stream
        Dim sr As StreamReader
        Dim valor As String

        Try
            fs = File.OpenRead(Path)
            sr = New StreamReader(fs)
            valor = sr.ReadLine()
            sr.Close()
            Dim NombreImage As String = ObtenerNombreMatriz(Path)
            ' String.Replace substitutes every occurrence of the name, not only the last one.
            valor = Path.Replace(NombreImage, valor)
            Imagen.Image = System.Drawing.Image.FromFile(valor.Replace("\", IO.Path.DirectorySeparatorChar))
            Imagen.SizeMode = PictureBoxSizeMode.StretchImage
            Imagen.Visible = True
        Catch ex As Exception
            ' Any failure while reading or loading falls back to Gen.sys in the startup folder.
            ' This load is outside the Try, so a failure here reaches the caller.
            valor = Application.StartupPath + "\Gen.sys"
            Imagen.Image = System.Drawing.Image.FromFile(valor.Replace("\", IO.Path.DirectorySeparatorChar))
            Imagen.SizeMode = PictureBoxSizeMode.StretchImage
            Imagen.Visible = True
        End Try

    End Sub

End Module
