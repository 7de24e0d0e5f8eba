' Sets the text or tab alignment of a Windows Forms control from two Spanish strings. The
' control's kind comes in as a tag string, and the position comes in as a word such as "Derecha"
' or "AbajoCentro". The outer Select picks which control type to cast to. The inner Select maps
' the word to a HorizontalAlignment, ContentAlignment or TabAlignment value. Any tag or word not
' listed leaves the control unchanged without raising an error.
Imports DevExpress.XtraEditors
Imports SpreadsheetGear

Partial Module Variables_Globales
#Region " Alinear "
    ''' <summary>
    ''' Matching is by exact, case-sensitive string equality on both arguments. If the control
    ''' cannot be converted to the type its tag selects, CType throws InvalidCastException before
    ''' anything is set.
    ''' </summary>
    Public Sub Alinear(alinear$, ByRef control As Control, tag$)

        ' Only the tag chooses the cast, not the control's runtime type, so callers must pass a
        ' tag that matches the object they hand in.
        Select Case tag
            ' All three tags cast to TextBox, so whatever control comes with them must be a
            ' TextBox or derive from one. TextBox has only a horizontal setting, which is why only
            ' the one-axis words "Derecha", "Izquierda" and "Centro" are accepted here.
            Case "Label",
                 "TextBox",
                 "Texto"

                ' Any other word, such as "MedioCentro", falls through with no effect, because
                ' this branch has no nine-position names.
                Select Case alinear
                    Case "Derecha"
                        CType(control, TextBox).TextAlign = HorizontalAlignment.Right
                    Case "Izquierda"
                        CType(control, TextBox).TextAlign = HorizontalAlignment.Left
                    Case "Centro"
                        CType(control, TextBox).TextAlign = HorizontalAlignment.Center
                End Select

            ' A Label accepts the same three words as the TextBox branch. Each maps to the Middle
            ' row of ContentAlignment, so the text is always centred vertically. For example,
            ' "Izquierda" gives MiddleLeft.
            Case "LabelUsar"

                Select Case alinear
                    Case "Derecha"
                        CType(control, Label).TextAlign = ContentAlignment.MiddleRight
                    Case "Izquierda"
                        CType(control, Label).TextAlign = ContentAlignment.MiddleLeft
                    Case "Centro"
                        CType(control, Label).TextAlign = ContentAlignment.MiddleCenter
                End Select

            ' The nine words combine a row (Arriba, Medio, Abajo) with a column (Izquierda,
            ' Centro, Derecha). For example, "AbajoDerecha" gives ContentAlignment.BottomRight.
            Case "Button"

                Select Case alinear
                    Case "ArribaIzquierda"
                        CType(control, Button).TextAlign = ContentAlignment.TopLeft
                    Case "ArribaCentro"
                        CType(control, Button).TextAlign = ContentAlignment.TopCenter
                    Case "ArribaDerecha"
                        CType(control, Button).TextAlign = ContentAlignment.TopRight
                    Case "MedioIzquierda"
                        CType(control, Button).TextAlign = ContentAlignment.MiddleLeft
                    Case "MedioCentro"
                        CType(control, Button).TextAlign = ContentAlignment.MiddleCenter
                    Case "MedioDerecha"
                        CType(control, Button).TextAlign = ContentAlignment.MiddleRight
                    Case "AbajoIzquierda"
                        CType(control, Button).TextAlign = ContentAlignment.BottomLeft
                    Case "AbajoCentro"
                        CType(control, Button).TextAlign = ContentAlignment.BottomCenter
                    Case "AbajoDerecha"
                        CType(control, Button).TextAlign = ContentAlignment.BottomRight
                End Select

            ' Here the word sets where the tab strip sits, not how text is aligned. "Arriba" and
            ' "Abajo" are accepted in this branch alongside "Derecha" and "Izquierda".
            Case "TabControl"
                Select Case alinear
                    Case "Arriba" : CType(control, TabControl).Alignment = TabAlignment.Top
                    Case "Abajo" : CType(control, TabControl).Alignment = TabAlignment.Bottom
                    Case "Derecha" : CType(control, TabControl).Alignment = TabAlignment.Right
                    Case "Izquierda" : CType(control, TabControl).Alignment = TabAlignment.Left
                End Select

            ' Uses the same nine-position row and column mapping as the Button branch, applied to
            ' a CheckBox. For example, "ArribaCentro" gives TopCenter.
            Case "Check"

                Select Case alinear
                    Case "ArribaIzquierda"
                        CType(control, CheckBox).TextAlign = ContentAlignment.TopLeft
                    Case "ArribaCentro"
                        CType(control, CheckBox).TextAlign = ContentAlignment.TopCenter
                    Case "ArribaDerecha"
                        CType(control, CheckBox).TextAlign = ContentAlignment.TopRight
                    Case "MedioIzquierda"
                        CType(control, CheckBox).TextAlign = ContentAlignment.MiddleLeft
                    Case "MedioCentro"
                        CType(control, CheckBox).TextAlign = ContentAlignment.MiddleCenter
                    Case "MedioDerecha"
                        CType(control, CheckBox).TextAlign = ContentAlignment.MiddleRight
                    Case "AbajoIzquierda"
                        CType(control, CheckBox).TextAlign = ContentAlignment.BottomLeft
                    Case "AbajoCentro"
                        CType(control, CheckBox).TextAlign = ContentAlignment.BottomCenter
                    Case "AbajoDerecha"
                        CType(control, CheckBox).TextAlign = ContentAlignment.BottomRight
                End Select

            ' Uses the same nine-position mapping again, applied to a RadioButton.
            Case "Radio"

                Select Case alinear
                    Case "ArribaIzquierda"
                        CType(control, RadioButton).TextAlign = ContentAlignment.TopLeft
                    Case "ArribaCentro"
                        CType(control, RadioButton).TextAlign = ContentAlignment.TopCenter
                    Case "ArribaDerecha"
                        CType(control, RadioButton).TextAlign = ContentAlignment.TopRight
                    Case "MedioIzquierda"
                        CType(control, RadioButton).TextAlign = ContentAlignment.MiddleLeft
                    Case "MedioCentro"
                        CType(control, RadioButton).TextAlign = ContentAlignment.MiddleCenter
                    Case "MedioDerecha"
                        CType(control, RadioButton).TextAlign = ContentAlignment.MiddleRight
                    Case "AbajoIzquierda"
                        CType(control, RadioButton).TextAlign = ContentAlignment.BottomLeft
                    Case "AbajoCentro"
                        CType(control, RadioButton).TextAlign = ContentAlignment.BottomCenter
                    Case "AbajoDerecha"
                        CType(control, RadioButton).TextAlign = ContentAlignment.BottomRight
                End Select

            ' This tag still casts to a plain Button and produces exactly the same result as the
            ' "Button" tag. For example, "MedioIzquierda" gives MiddleLeft.
            Case "BtnExcel"

                Select Case alinear
                    Case "ArribaIzquierda"
                        CType(control, Button).TextAlign = ContentAlignment.TopLeft
                    Case "ArribaCentro"
                        CType(control, Button).TextAlign = ContentAlignment.TopCenter
                    Case "ArribaDerecha"
                        CType(control, Button).TextAlign = ContentAlignment.TopRight
                    Case "MedioIzquierda"
                        CType(control, Button).TextAlign = ContentAlignment.MiddleLeft
                    Case "MedioCentro"
                        CType(control, Button).TextAlign = ContentAlignment.MiddleCenter
                    Case "MedioDerecha"
                        CType(control, Button).TextAlign = ContentAlignment.MiddleRight
                    Case "AbajoIzquierda"
                        CType(control, Button).TextAlign = ContentAlignment.BottomLeft
                    Case "AbajoCentro"
                        CType(control, Button).TextAlign = ContentAlignment.BottomCenter
                    Case "AbajoDerecha"
                        CType(control, Button).TextAlign = ContentAlignment.BottomRight
                End Select
        End Select
    End Sub
#End Region

End Module
