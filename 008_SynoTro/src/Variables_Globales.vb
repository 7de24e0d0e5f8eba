Imports SynoTro.GenFunctions
Imports System.Globalization
Imports System.IO

Imports DevExpress.XtraPrinting
Imports DevExpress.XtraPrintingLinks
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraRichEdit


Partial Public Module Variables_Globales
    Public tieneExcel As Boolean = True
    Public fileEBookName As String = "EBook.sdf"
    Public excel2007Instalado As Boolean = False

    'MONITOR
    Public fileBmp As String = "SynoTro.bmp"
    Public pathBmp As String = System.IO.Path.Combine(System.IO.Path.GetTempPath, fileBmp)

    Public fileBmpSubsidiaria As String = "SynoTroSub.bmp"
    ''' <summary>
    ''' Declared without As, so this and the other path variables below that lack a type are Object,
    ''' not String.
    ''' </summary>
    Public pathBmpSubsidiaria = System.IO.Path.Combine(Application.StartupPath, fileBmpSubsidiaria)

    Public fileBmpNivel3 As String = "SynoTroN3.bmp"
    Public pathBmpNivel3 = System.IO.Path.Combine(Application.StartupPath, fileBmpNivel3)

    Public fileBmpNivel4 As String = "SynoTroN4.bmp"
    Public pathBmpNivel4 = System.IO.Path.Combine(Application.StartupPath, fileBmpNivel4)

    Public fileBmpNivel5 As String = "SynoTroN5.bmp"
    Public pathBmpNivel5 = System.IO.Path.Combine(Application.StartupPath, fileBmpNivel5)

    Public fileBmpNivel6 As String = "SynoTroN6.bmp"
    Public pathBmpNivel6 = System.IO.Path.Combine(Application.StartupPath, fileBmpNivel6)

    Public fileConverter As String = "Converter.tmp"
    Public pathConverter As String = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), fileConverter)

    Public fileConverterSubsidiaria As String = "ConverterInt32.tmp"
    Public pathConverterSubsidiaria = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), fileConverterSubsidiaria)

    Public fileConverterNivel3 As String = "ConverterInt16.tmp"
    Public pathConverterNivel3 = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), fileConverterNivel3)

    Public fileConverterNivel4 As String = "ConverterInt64.tmp"
    Public pathConverterNivel4 = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), fileConverterNivel4)

    Public fileConverterNivel5 As String = "ConverterDouble.tmp"
    Public pathConverterNivel5 = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), fileConverterNivel5)

    Public fileConverterNivel6 As String = "ConverterString.tmp"
    Public pathConverterNivel6 = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), fileConverterNivel6)

    Public nivelMatriz As Integer
    Public rutaInstalacionGenio As String 'obtenido del registro
    Public rutaInicioMatricesEbook As String = String.Empty

    Public utilsXls As UtilXls
    Public utilsXlsAux As UtilXls
    Public utilsEvalXls As UtilXls

    Private rutaDll As String = "C:\"

    Public MatrizName As String = "Genio.mat"
    Public sqlFileName As String = "Genio.sdf"

    Public creandoMatriz As Boolean = False

    Public sqlFile As String 'base de datos interna 'por esta variable público todas las funciones del módulo MDB
    Public sqlFileAux As String

    Public DescGralXLS As String     'ALMACENA LA DESCRIPCION GENERAL DE LA MATRIZ EN USO COMO VARIABLE LOCAL AL ABRIR UN ARCHIVO DE EXCEL
    Public Recibido_Obra As String  ' almacena el nombre de la obra generada por link con opus
    Public Recibido_Directorio As String ' almacena el directorio de la obra generada por link con opus

    Public Decimales_Cantidad As Integer = 2
    Public Decimales_Precio As Integer = 2

    Public PathINI As String    ' dirección completa del archivo xml (ini) ya sea de la matriz o del ensamblado
    Public PathProyINI As String
    Public PathINIDefault As String    'direccion completa del archivo ini de la matriz en cuestion (recordar que es un archivo xml)

    Public No_Diskete As Boolean = False
    Public Ejecucion_full As Boolean

    Public Concepto_Generado As String

    Public Const MaxArgs As Integer = 2
    ''' <summary>
    ''' The bound is the upper index, so the array holds three elements, 0 through 2.
    ''' </summary>
    Public ArgArray(MaxArgs) As String

    Public FormularioMatrizActual As Matriz         'FORMULARIO MATRIZ.VB

    Public Const Desplazamiento As Integer = 20

    Public SelUltimaObra As String
    Public SelUltimoGrid As String
    Public SelUltimoTO As Integer
    Public SelUltimoCap As Integer
    Public SelUltimaFila As String

    Public Conexion_Insumos As OleDb.OleDbConnection
    Public Obra_Insumos As String
    Public Dir_Insumos As String
    Public DirectorioOpus As String
    Public DirectorioMatrices As String

    Public ExisteMatriz As Boolean
    Public MatrizUsada As String

    ''''''''''''''''''''''''''''''''''''''' 'OBSOLETAS
    Public Titulo(20) As String
    Public mensaje As String
    Public TextoMsg(8) As String
    Public Opcion As Integer
    Public Estado As Boolean


    Public ObraSynoTro As String

    Public DirSynoTro As String

    ''' <summary>
    ''' This public field is named Path, so within the module an unqualified Path means this string
    ''' and not System.IO.Path. That is why the initializers above write System.IO.Path in full.
    ''' </summary>
    Public Path As String = Application.StartupPath
    Public FlagControl As Boolean

    'COLECCION DE LOS CONTROLES EXISTENTES EN LA MATRIZ (CONTENDRA TODOS LOS CONTROLES QUE SON ADCCIONADOS)
    Public ColeccionControles As New Collection
    'COLECCION QUE ALMACENA EL ARBOL JERARQUICO DE PUNTOS DE CONTROL (CADA PADRE DEL ARBOL CONTENDRA SU COLECCION DE HIJOS)
    Public ColeccionPuntos As New Collection
    Public ColeccionPuntos_Padres As New Collection
    ' COLECCION DE LAS CLAVES DE LOS CONTROLES Y DE SUS VALORES(PROPIEDAD DEFAULT, VALOR ITEM, TIPO CONTROL),...
    '...(figuran segun su orden dentro de la matriz)

    Public DatosControles As New Collection
    Public ItControles As DatosControlesItems

    Public DatosText As New Collection
    Public ItText As DatosTextItems

    Public MedTip As DataTable

    Public DescripcionGeneral As String
    Public Unidad As String
    Public ConfRegDec As String
    Public ConfRegDecExcel As String

    Public Const cm As String = "'" ' caracter que determina lo que esta escrito es una comentario

    Public DatosInsumos As New Collection
    Public DatosTextAux As New Collection

    Public DatosCttes As New Collection
    Public ItCttes As DatosCttesItems


    '---PROYECTO Y OPERACIONES SOBRE MATRICES---

    Public PathObraProy As String
    Public ObraProy As String

    Public DatosVariables As New Collection
    Public ItVariables As DatosVariablesItems

    Public Wizard As Boolean
    Public Ensamblado As Boolean
    Public Proyecto As Boolean

    Public DatosImagenes As New Collection
    Public ItImagenes As DatosImagenesItems

    Public MatrizActual As String
    Public CtrlReplica As String
    Public DirImg As String

    Public InsumosDel As New Collection
    Public ItInsumosDel As DatosInsumosDel

    Public Total_MO As Double
    Public Total_Mat As Double
    Public Total_Eq As Double
    Public Total_He As Double

    Public GridViewResumenLink As DevExpress.XtraGrid.Views.Grid.GridView
    Public tblLink As DataTable
    ' ----asociar varios wizard a la cuadrilla de llegada
    Public DescripcionResumen As String
    Public ClaveResumen As String

    ' extensiones de los archivos de generador
    Public MatrizExt As String = "mat"
    Public WizardExt As String = "wiz"
    Public CarpetaExt As String = "Carp"
    Public EnsambladoExt As String = "ens"
    Public ProyectoExt As String = "pry"

    Public LinkPagina As String
    Public SonidoMatriz As String

    Public DatosHabilitados As New Collection
    Public ItHabilitados As DatosHabilitadosItems

    Public DatosUser As New Collection
    Public ItUser As DatosUserItems

    Public OGV As String = "OGV" 'nombre del directorio donde se van a poner los Wizard para que sean mostrados en el ensamblado o proyecto
    ''' <summary>
    ''' Built from the literal "\OGV", not from the OGV variable, so a change to OGV must be made
    ''' here too.
    ''' </summary>
    Public DirOGV As String = Application.StartupPath & "\OGV" 'directorio donde se van a poner los Wizard para que sean mostrados en el ensamblado o proyecto

    Public EnsambladoUnidad As String
    Public EnsambladoImporte As Double
    Public VolPriNum As Double
    Public VolPriNumAux As Double
    Public VolPri As String
    Public VolPriAux As String
    Public CostoTotalEnsamblado As Double
    Public PrecioVtaEns As Double
    Public NuevaDescripcion As String
    Public Archivos_Eliminados As New Collection
    Public OldConfReg As CultureInfo
    Public CambioConfReg As Boolean = False

    Public Titulo_De_La_Matriz As String

    ''' <summary>
    ''' Upper bound 15 gives sixteen entries.
    ''' </summary>
    Public listacolores(15) As Integer

    Public Control_Imagen_Resumen As String = ""
    Public Sin_Puntos As Boolean = False
    Public Es_Subsidiaria As Boolean = False
    Public DirMatrizMain As String
    Public NombreSubsidiario As String
    Public PathINIMain As String
    Public DescGralMain As String
    Public VerificarVar As Boolean

    Public ColoresControles As New Collection

    Dim ITcolores As colores
    Public passwordMatriz As String
    Public PwdEnc As String
    Public KeyEncrypt As String = "<CLAVE_DE_CIFRADO>"
    Public Ctl_Password As Boolean
    Public ArchivoAyuda As String = Application.StartupPath & "\SynoTro.pdf"
    Public Revision As String = "23/08/2007" 'es una fecha con formato dd/mm/aaaa
    Public revisionMatrizActual As String = "31/12/2100" 'es una fecha con formato dd/mm/aaaa
    Public CadenaUnidades As String

    Public CadenaSalidaXLS As String

    Public UnidadDefault As String
    Public CtrlUnDin As Integer
    Public CapaDefault As String = "OPUSCAD"
    Public PrefijoDefault As String = "Eti "

    Public ControlesCad As New Collection
    Public ItCad As DatosControlesCad

    Public Dir_Inicio_Exp As String = Application.StartupPath & "\Generadores"
    Public directorioMatricesGeneradorasSQL As String
    Public treeReplica As String

    Public hpExcel As Boolean

    Public hojaPresupuesto As String
    ''' <summary>
    ''' Columns A through L are twelve columns, the same count as cantDatosHP.
    ''' </summary>
    Public colExcelNivel As String = "A"
    Public colExcelTipo As String = "B"
    Public colExcelClave As String = "C"
    Public colExcelSigno As String = "D"
    Public colExcelDescripcion As String = "E"
    Public colExcelUnidad As String = "F"
    Public colExcelCantidad As String = "G"
    Public colExcelPrecio As String = "H"
    Public colExcelId As String = "I"
    Public colExcelIdUnico As String = "J"
    Public colExcelPadre As String = "K"
    Public colExcelTotal As String = "L"
    ''' <summary>
    ''' The sheet's data is read starting at row 2.
    ''' </summary>
    Public filaInicio As Integer = 2
    Public cantDatosHP As Integer = 12

    Public coleccionMatricesConClave As New Collection
    Public excelGear As SpreadSheetGearForm
    Public pathExcelEval As String = Application.StartupPath & "\Eval.xls"
    Public isLoading As Boolean
    Public arbolHP As DevExpress.XtraTreeList.TreeList
    Public idMatriz As Integer

    Public directorioEnsamblado As String
    Public dirImgAux As String
    Public muestraAvance As New CopiandoInsumos
    Public enviadoOpus As Boolean
    Public enviadoEBook As Boolean
    Public claveHP As String
    Public matrizSub As String
    Public colOrden As New Collection
    Public fileDescripcionOpus As String = "GenDesc.txt"
    Public ultimoIdHP As Integer
    Public DescGralXLSAux As String
    Public excelGearAux As SpreadSheetGearForm
    Public listaPtj As New List(Of String)

    Public DatosPorcentajes As New Collection
    Public ItPorcentajes As DatosPorcentajesItems

    Public tablaGenio As DataTable

    Public contenedorHP As SplitContainer
    Public desgloseHP As New Desglose
    Public matrizPadre As TipoMatriz

    Public tieneSubsidiarias As Boolean = False
    Public tieneSubsidiariasAux As Boolean = False
    Public totalSubsidiaria As Double = 0
    Public cantidadSub As Double = 1

    Public tblResumenMatrizAux As DataTable
    Public tblMatrizAux As DataTable

    Public desdeOpus As Boolean = False
    Public claveGenDesc As String
    Public opcionGenDesc As String
    Public descripcionGenDesc As String

    Public pathOriginalExcel As String = ""

    Public precioDeVentaEnsamblado As Double = 0
    Public importePorUnidadEnsamblado As Double = 0
    Public totalHPEnsamblado As Double = 0

    Public WithEvents timerDiseño As New Timer

    ''' <summary>
    ''' The leading backslash means this name is appended to a folder by string concatenation.
    ''' Path.Combine would treat it as rooted and drop the folder.
    ''' </summary>
    Public fileMatrizProtegida = "\si.seg"
    Public coleccionInicial As New Collection
    Public tieneExcelAsociado As Boolean
    Public tieneExcelAsociadoAux As Boolean
    Public matrizCorrupta As Boolean = False
    Public sinControles As Boolean = False
    Public idProceso As Integer = -1
    Public idProcesoAux As Integer = -1
    Public idProcesoEval As Integer = -1

    Public idProcesoConvertidor As Integer = -1
    Public idProcesoConvertidorAux As Integer = -1

    Public etiCostoDirecto As New Label
    Public etiImportePorUnidad As New Label
    Public etiPrecioVenta As New Label
    Public lblCostoDirecto As New Label
    Public lblImportePorUnidad As New Label
    Public lblPrecioVenta As New Label

    Public tabIndexPrecios As Integer
    Public eBook As Boolean = False

    Public planet As Boolean = False
    Public dataSetPlanet As DataSet
    Public claveMatrizPlanet As String = String.Empty
    Public controlAnchor As Control
    Public conceptosCellValueChange As Boolean = True

    ' MODIFICADO PARA LA NUBE
    Public Declare Function SetForegroundWindow Lib "user32" _
  (ByVal hwnd As Long) As Long
    ' FIN
    Public Sub Eliminar_Archivos_Eliminados()
        'FUNCION QUE ELIMINA TODOS LOS ARCHIVOS DE LA COLECCION Archivos_Eliminados proveniente de todos los archivos y funciones que
        'poseen la eliminación de archivos *.ico, *.bmp, etc
        On Error GoTo no_puede_eliminar_archivo_aun_abierto
        Dim j As Integer
        ' Items are deleted from the last index down to 1 because Collection is 1-based and
        ' removing an item shifts every later one down a slot. Walking upward would skip entries.
        For j = Archivos_Eliminados.Count To 1 Step -1
            IO.File.Delete(Archivos_Eliminados.Item(j))
            Archivos_Eliminados.Remove(j)
        Next
        Exit Sub
no_puede_eliminar_archivo_aun_abierto:
        Select Case Err.Number
            Case 57
                ' Resume Next continues at the statement after the failing Delete, which is
                ' Remove(j). The path is therefore dropped from the queue even though its file
                ' could not be deleted, and the loop goes on with the next item.
                Resume Next
        End Select
        ' Any other error ends the sub after the message. Items not yet reached stay in
        ' Archivos_Eliminados for a later call.
        MsgBox("Eliminar_Archivos_Eliminados() " & vbCr & Err.Number, MsgBoxStyle.Critical, "ERROR INESPERADO")
    End Sub

    Public Function ObtenerNombreMatriz(ByVal FileName As String) As String
        Dim Aux As String
        Dim var As String
        Dim i As Integer
        Aux = ""

        ' Scans from the end back to the last backslash and returns what follows it, so
        ' "C:\Obras\Genio.mat" gives "Genio.mat". Only "\" counts as a separator. Index 0 is also
        ' read, and an empty FileName returns "".
        For i = FileName.Length - 1 To 0 Step -1
            var = FileName(i)
            If var = "\" Then
                Exit For
            End If
            Aux = var & Aux
        Next
        ObtenerNombreMatriz = Aux
    End Function

    Public Function InsertarControl(ByVal control As Control, ByRef group As Control, ByVal padre As Integer) As Boolean
        Try
            ' Containers tagged "Tree" are never searched, so a control can't be inserted inside
            ' one.
            If group.Tag <> "Tree" Then
                Dim cntrl As Control
                For Each cntrl In group.Controls
                    ' Controls with no Tag and CheckList controls are skipped, both as targets and
                    ' as containers to search.
                    If cntrl.Tag <> "CheckList" And Not IsNothing(cntrl.Tag) Then
                        'aqui escribe TabControl
                        If cntrl.Name = padre Then
                            cntrl.Controls.Add(control)
                            InsertarControl = True
                            ' TabPage children are placed in the container but are not registered
                            ' in the tree of control points.
                            If control.Tag <> "TabPage" Then
                                agregar_control_de_Puntos(control, cntrl)
                            End If
                            Exit Function
                        ElseIf cntrl.Tag = "GroupBox" Or cntrl.Tag = "TabControl" Or cntrl.Tag = "TabPage" Then
                            ' Only GroupBox, TabControl and TabPage containers are searched
                            ' recursively, which lets the parent sit at any depth.
                            If InsertarControl(control, cntrl, padre) Then
                                InsertarControl = True
                                Exit Function
                            End If
                        End If
                    End If
                Next
            End If
            ' Reached when no container at this level or below has the name padre. If an exception occurs,
            ' the message is shown and the function also returns False.
            InsertarControl = False
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Function

    'CONCEPTO_TEXTO :envia a un archivo txt (concepto.gen) el valor del concepto generado
    Public Sub ConceptoTexto(ByVal Concepto As String)

        Dim s As String
        ' The file goes in the startup folder held by the Path field, not the temp folder.
        s = Path & "\Concepto.Gen"
        Dim flujo As Stream = File.Create(s)
        ' Encoding.ASCII writes any character outside ASCII, such as accented letters, as "?".
        Dim Escritura As New StreamWriter(flujo, System.Text.Encoding.ASCII)

        Escritura.WriteLine(Concepto)
        Escritura.Close()

    End Sub

    Public Sub DeterminaConfReg()
        On Error GoTo control_error
        Dim Formato As New NumberFormatInfo
        ' The number is formatted as "1.1" or "1,1" under the current culture. Character 1 is the
        ' decimal separator Windows uses.
        ConfRegDec = FormatNumber(1.1, 1, TriState.False, TriState.False, TriState.True).Chars(1)
        CambioConfReg = False
        Verifica_Idioma_Excel()
        ' Excel's separator is worked out from how "2,1" evaluates. A negative result is taken to
        ' mean "." and anything else ",". utilsEvalXls must already be created, or this call drops
        ' to the error handler.
        Dim resultado As Double = utilsEvalXls.Evaluar("2,1")
        If resultado < 0 Then
            ConfRegDecExcel = "."
        Else
            ConfRegDecExcel = ","
        End If

        Exit Sub
control_error:
        MsgBox(Err.Description)
        ' After an error the thread culture is forced to en-US, and ConfRegDecExcel keeps whatever
        ' value it had before.
        System.Threading.Thread.CurrentThread.CurrentCulture = CultureInfo.CreateSpecificCulture("en-US")
    End Sub

    Public Sub ObtenerNombresUsuarios(ByVal control As Control, ByRef ComboBox As DevExpress.XtraEditors.Repository.RepositoryItemComboBox)
        Dim ctrl As Control
        Dim ctrlname As String
        For Each ctrl In control.Controls

            ' A control whose Tag is Nothing matches no case and is ignored.
            Select Case ctrl.Tag

                Case "TabControl"
                    ObtenerNombresUsuarios(ctrl, ComboBox)

                Case "TabPage"

                    ObtenerNombresUsuarios(ctrl, ComboBox)

                Case "GroupBox"
                    ObtenerNombresUsuarios(ctrl, ComboBox)

                Case "ComboBox", "Tree", "TextBox", "Texto"
                    ctrlname = ctrl.Name
                    ' Every ComboBox, Tree, TextBox or Texto control must have an entry in
                    ' DatosControles keyed by its Name, or Item raises an error that is not caught
                    ' here. Duplicate NombreUser values are added again.
                    ComboBox.Items.Add(CType(DatosControles.Item(ctrlname), DatosControlesItems).NombreUser)
            End Select

        Next
    End Sub

End Module
