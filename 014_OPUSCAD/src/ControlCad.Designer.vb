<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlCad
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If components IsNot Nothing Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ControlCad))
        Me.VdFramedControl1 = New vdControls.vdFramedControl()
        Me.BarAndDockingController1 = New DevExpress.XtraBars.BarAndDockingController(Me.components)
        Me.DockManager1 = New DevExpress.XtraBars.Docking.DockManager(Me.components)
        Me.hideContainerRight = New DevExpress.XtraBars.Docking.AutoHideContainer()
        Me.DockPanel1 = New DevExpress.XtraBars.Docking.DockPanel()
        Me.DockPanel1_Container = New DevExpress.XtraBars.Docking.ControlContainer()
        Me.ParametrosCAD1 = New Global.OPUSCAD.ParametrosCAD()
        CType(Me.BarAndDockingController1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DockManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hideContainerRight.SuspendLayout()
        Me.DockPanel1.SuspendLayout()
        Me.DockPanel1_Container.SuspendLayout()
        Me.SuspendLayout()
        '
        'VdFramedControl1
        '
        Me.VdFramedControl1.AccessibleDescription = Nothing
        Me.VdFramedControl1.AccessibleName = Nothing
        Me.VdFramedControl1.AccessibleRole = System.Windows.Forms.AccessibleRole.Pane
        resources.ApplyResources(Me.VdFramedControl1, "VdFramedControl1")
        Me.VdFramedControl1.BackgroundImage = Nothing
        Me.VdFramedControl1.DisplayPolarCoord = True
        Me.VdFramedControl1.Font = Nothing
        Me.VdFramedControl1.HistoryLines = CType(3, UInteger)
        Me.VdFramedControl1.Name = "VdFramedControl1"
        Me.VdFramedControl1.PropertyGridWidth = CType(250, UInteger)
        '
        'BarAndDockingController1
        '
        Me.BarAndDockingController1.LookAndFeel.SkinName = "Money Twins"
        Me.BarAndDockingController1.LookAndFeel.UseDefaultLookAndFeel = False
        Me.BarAndDockingController1.PropertiesBar.AllowLinkLighting = False
        '
        'DockManager1
        '
        Me.DockManager1.AutoHideContainers.AddRange(New DevExpress.XtraBars.Docking.AutoHideContainer() {Me.hideContainerRight})
        Me.DockManager1.Controller = Me.BarAndDockingController1
        Me.DockManager1.Form = Me
        Me.DockManager1.TopZIndexControls.AddRange(New String() {"DevExpress.XtraBars.BarDockControl", "System.Windows.Forms.StatusBar", "DevExpress.XtraBars.Ribbon.RibbonStatusBar", "DevExpress.XtraBars.Ribbon.RibbonControl"})
        '
        'hideContainerRight
        '
        Me.hideContainerRight.AccessibleDescription = Nothing
        Me.hideContainerRight.AccessibleName = Nothing
        resources.ApplyResources(Me.hideContainerRight, "hideContainerRight")
        Me.hideContainerRight.BackColor = System.Drawing.SystemColors.Control
        Me.hideContainerRight.BackgroundImage = Nothing
        Me.hideContainerRight.Controls.Add(Me.DockPanel1)
        Me.hideContainerRight.Font = Nothing
        Me.hideContainerRight.Name = "hideContainerRight"
        '
        'DockPanel1
        '
        Me.DockPanel1.AccessibleDescription = Nothing
        Me.DockPanel1.AccessibleName = Nothing
        resources.ApplyResources(Me.DockPanel1, "DockPanel1")
        Me.DockPanel1.Appearance.BackColor = CType(resources.GetObject("DockPanel1.Appearance.BackColor"), System.Drawing.Color)
        Me.DockPanel1.Appearance.BackColor2 = CType(resources.GetObject("DockPanel1.Appearance.BackColor2"), System.Drawing.Color)
        Me.DockPanel1.Appearance.GradientMode = CType(resources.GetObject("DockPanel1.Appearance.GradientMode"), System.Drawing.Drawing2D.LinearGradientMode)
        Me.DockPanel1.Appearance.Image = Nothing
        Me.DockPanel1.Appearance.Options.UseBackColor = True
        Me.DockPanel1.BackgroundImage = Nothing
        Me.DockPanel1.Controls.Add(Me.DockPanel1_Container)
        Me.DockPanel1.Dock = DevExpress.XtraBars.Docking.DockingStyle.Right
        Me.DockPanel1.Font = Nothing
        Me.DockPanel1.ID = New System.Guid("1ff43893-2177-4c2a-a8b3-ef2be7a9942f")
        Me.DockPanel1.Name = "DockPanel1"
        Me.DockPanel1.Options.ShowCloseButton = False
        Me.DockPanel1.OriginalSize = New System.Drawing.Size(200, 200)
        Me.DockPanel1.SavedDock = DevExpress.XtraBars.Docking.DockingStyle.Right
        Me.DockPanel1.SavedIndex = 0
        Me.DockPanel1.Visibility = DevExpress.XtraBars.Docking.DockVisibility.AutoHide
        '
        'DockPanel1_Container
        '
        Me.DockPanel1_Container.AccessibleDescription = Nothing
        Me.DockPanel1_Container.AccessibleName = Nothing
        resources.ApplyResources(Me.DockPanel1_Container, "DockPanel1_Container")
        Me.DockPanel1_Container.BackgroundImage = Nothing
        Me.DockPanel1_Container.Controls.Add(Me.ParametrosCAD1)
        Me.DockPanel1_Container.Font = Nothing
        Me.DockPanel1_Container.Name = "DockPanel1_Container"
        '
        'ParametrosCAD1
        '
        Me.ParametrosCAD1.AccessibleDescription = Nothing
        Me.ParametrosCAD1.AccessibleName = Nothing
        resources.ApplyResources(Me.ParametrosCAD1, "ParametrosCAD1")
        Me.ParametrosCAD1.BackColor = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.ParametrosCAD1.BackgroundImage = Nothing
        Me.ParametrosCAD1.Font = Nothing
        Me.ParametrosCAD1.Name = "ParametrosCAD1"
        '
        'ControlCad
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Nothing
        Me.Controls.Add(Me.VdFramedControl1)
        Me.Controls.Add(Me.hideContainerRight)
        Me.Font = Nothing
        Me.Name = "ControlCad"
        CType(Me.BarAndDockingController1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DockManager1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hideContainerRight.ResumeLayout(False)
        Me.DockPanel1.ResumeLayout(False)
        Me.DockPanel1_Container.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents VdFramedControl1 As vdControls.vdFramedControl
    Friend WithEvents BarAndDockingController1 As DevExpress.XtraBars.BarAndDockingController
    Friend WithEvents DockManager1 As DevExpress.XtraBars.Docking.DockManager
    Friend WithEvents DockPanel1 As DevExpress.XtraBars.Docking.DockPanel
    Friend WithEvents DockPanel1_Container As DevExpress.XtraBars.Docking.ControlContainer
    Friend WithEvents ParametrosCAD1 As Global.OPUSCAD.ParametrosCAD
    Friend WithEvents hideContainerRight As DevExpress.XtraBars.Docking.AutoHideContainer

End Class
