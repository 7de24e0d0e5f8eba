' Members that the designer, the runtime and the project forms name but that no file holds yet. They belong to the
' jobs of Matriz, ReplicaToolBar/HP/GeneradorMatrices and GeneradorProyectos, which are written after the start;
' until then each one does nothing, so that the part compiles and starts.

Partial Module GeneradorMatrices
    Public Sub EnviarEBook()
    End Sub
End Module

Partial Module HP
    Public Sub AbrirMatriz(ByVal arbol As DevExpress.XtraTreeList.TreeList)
    End Sub
End Module

Partial Public Class ReplicaToolBar
    Private Sub AbrirOPUSCAD()
    End Sub
End Class

Partial Public Class GeneradorProyectos
    Private Sub Init()
    End Sub

    Private Sub Verifica_Conceptos_Repetidos(ByRef existe As Boolean, ByRef registroAfectado As Integer, ByVal clave As String, ByVal nivel As Integer, ByVal fila As Integer, ByRef padre As Integer)
    End Sub
End Class

Partial Public Class Matriz
    Public Sub GroupBoxsDragDropEventCatcher(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
    End Sub

    Private Sub Manejador_Drag_Drop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
    End Sub
End Class

Public Class Habilitar
    Inherits System.Windows.Forms.Form
    Public Ctrl As Control
    Public CtrlCol As Control
    Friend TextHabilitar As New TextBox
    Friend CheckHabilitacion As New CheckBox
End Class
