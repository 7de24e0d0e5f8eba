' Rebinds controls from one associated image to another by rewriting their entries in the global
' DatosControles collection. Cambiar_Imagen_Asociada walks a container's controls and descends
' into children tagged "GroupBox". For each control whose entry has imgctrl equal to viejo, it
' builds a new DatosControlesItems with the same fields but imgctrl set to nuevo. Entries are
' replaced rather than edited in place, and the flow depends on the On Error handler: when Add
' fails on a duplicate key, the code removes the entry and adds it again under the control's name.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.DXErrorProvider
Imports System.Runtime.InteropServices
Imports DevExpress.Utils
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraBars
Imports DevExpress.XtraNavBar
Imports SynoTro.Enumeraciones

Partial Public Class Matriz
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' group is any container; its entries are looked up by each child control's Name, so
    ''' DatosControles must be keyed by control name.
    ''' </summary>
    Private Sub Cambiar_Imagen_Asociada(ByVal nuevo As String, ByVal viejo As String, ByVal group As Control)
        ' All error handling goes through falloColeccion, which resumes at the statement after the
        ' failing one, so a failed step does not stop the loop.
        On Error GoTo falloColeccion
        Dim Items As Variables_Globales.DatosControlesItems
        ' Col is set to True by the handler when Add raises error 457, meaning the key is already
        ' in the collection.
        Dim Col As Boolean
        Dim Usa As Boolean
        Dim Key As String, Com As String, Exp As String, ImgIt As String, Max As String
        Dim Min As String, Nom As String, Vi As Boolean
        Dim Var As String, TT As String, Hab As String
        Dim Ctrl As Control
        For Each Ctrl In group.Controls
            Key = Ctrl.Name
            Usa = False
            ' If Key is not in the collection, this lookup raises error 5; Usa stays False from
            ' the line above and the control is skipped.
            Usa = CType(Variables_Globales.DatosControles(Key), Variables_Globales.DatosControlesItems).imgctrl = viejo
            If Usa Then
                Com = CType(Variables_Globales.DatosControles(Key), Variables_Globales.DatosControlesItems).Comentario
                Exp = CType(Variables_Globales.DatosControles(Key), Variables_Globales.DatosControlesItems).FormulaExp
                ImgIt = CType(Variables_Globales.DatosControles(Key), Variables_Globales.DatosControlesItems).imgItems
                Max = CType(Variables_Globales.DatosControles(Key), Variables_Globales.DatosControlesItems).Max
                Min = CType(Variables_Globales.DatosControles(Key), Variables_Globales.DatosControlesItems).Min
                Nom = CType(Variables_Globales.DatosControles(Key), Variables_Globales.DatosControlesItems).NombreUser
                Vi = CType(Variables_Globales.DatosControles(Key), Variables_Globales.DatosControlesItems).Visible
                Var = CType(Variables_Globales.DatosControles(Key), Variables_Globales.DatosControlesItems).Variables
                TT = CType(Variables_Globales.DatosControles(Key), Variables_Globales.DatosControlesItems).ToolTip
                Hab = CType(Variables_Globales.DatosControles(Key), Variables_Globales.DatosControlesItems).Habilitado
                With Items
                    .Habilitado = Hab
                    .Comentario = Com
                    .FormulaExp = Exp
                    .imgItems = ImgIt
                    .Max = Max
                    .Min = Min
                    .NombreUser = Nom
                    .ToolTip = TT
                    .Variables = Var
                    .Visible = Vi
                    .imgctrl = nuevo
                    ' For an existing key this Add raises error 457, and the handler sets Col and
                    ' resumes at the If below.
                    Variables_Globales.DatosControles.Add(Items, Key)
                    If Col Then
                        ' Only after the old entry is removed can the rebuilt entry be added under
                        ' the same key.
                        Variables_Globales.DatosControles.Remove(Key)
                        .Habilitado = Hab
                        .Comentario = Com
                        .FormulaExp = Exp
                        .imgItems = ImgIt
                        .Max = Max
                        .Min = Min
                        .NombreUser = Nom
                        .ToolTip = TT
                        .Variables = Var
                        .Visible = Vi
                        .imgctrl = nuevo
                        Variables_Globales.DatosControles.Add(Items, Key)
                    End If
                End With
            End If
            ' Recursion reaches nested groups, so controls at any depth under group are rebound.
            If Ctrl.Tag = "GroupBox" Then
                Cambiar_Imagen_Asociada(nuevo, viejo, Ctrl)
            End If
        Next
        Exit Sub
falloColeccion:
        Select Case Err.Number
            ' 457 is the duplicate-key error of a VB Collection.
            Case 457
                Col = True
                Resume Next
            ' Error 5 comes from a lookup of a missing key; the fields are reset to blank defaults
            ' with Visible True.
            Case 5
                Hab = ""
                Com = ""
                Exp = ""
                ImgIt = ""
                Max = ""
                Min = ""
                Nom = ""
                Vi = True
                Var = ""
                TT = ""
                Resume Next
            ' Error 57 is ignored and execution resumes at the next statement.
            Case 57
                Resume Next
            Case Else
                ' Any other error shows its number with the method name and ends the method.
                MsgBox(Err.Number & "Cambiar_Imagen_Asociada")
        End Select
    End Sub

End Class
