Option Strict Off
Option Explicit On

Imports DevExpress.XtraReports.Design
Imports DevExpress.XtraEditors
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraBars
Imports DevExpress.XtraBars.Docking2010
Imports DevExpress.XtraTab
Imports SpreadsheetGear
Imports DevExpress.XtraWaitForm
Imports DevExpress.XtraSplashScreen
Imports DevExpress.LookAndFeel
Imports DevExpress.Utils
Imports DevExpress.XtraBars.Navigation
Imports System.Data.SqlServerCe
Imports DevExpress.XtraNavBar
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors.DXErrorProvider
Imports System.ComponentModel.DataAnnotations
Imports SpreadsheetGear.Advanced.Cells
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.ProgressBar
Imports SpreadsheetGear.Shapes


Partial Public Class Matriz
    Inherits DevExpress.XtraEditors.XtraForm


#Region "Componentes Comunes"

#End Region

End Class
