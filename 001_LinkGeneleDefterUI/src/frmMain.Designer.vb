Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents tbmMain As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents _frmMain_Toolbars_Dock_Area_Left As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _frmMain_Toolbars_Dock_Area_Right As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _frmMain_Toolbars_Dock_Area_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _frmMain_Toolbars_Dock_Area_Bottom As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _frmAdminAutoHideControl As Infragistics.Win.UltraWinDock.AutoHideControl
    Friend WithEvents dmMain As Infragistics.Win.UltraWinDock.UltraDockManager
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DockableGroupPane1 As Infragistics.Win.UltraWinDock.DockAreaPane = New Infragistics.Win.UltraWinDock.DockAreaPane(Infragistics.Win.UltraWinDock.DockedLocation.DockedLeft, New System.Guid("4d23adb2-6fd7-4989-87fa-4034b4e16c64"))
        Dim DockableControlPane1 As Infragistics.Win.UltraWinDock.DockableControlPane = New Infragistics.Win.UltraWinDock.DockableControlPane(New System.Guid("af7caf9c-80f0-4d51-be4d-b7f538f488f2"), New System.Guid("00000000-0000-0000-0000-000000000000"), -1, New System.Guid("4d23adb2-6fd7-4989-87fa-4034b4e16c64"), -1)
        Dim UltraStatusPanel1 As Infragistics.Win.UltraWinStatusBar.UltraStatusPanel = New Infragistics.Win.UltraWinStatusBar.UltraStatusPanel()
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraStatusPanel2 As Infragistics.Win.UltraWinStatusBar.UltraStatusPanel = New Infragistics.Win.UltraWinStatusBar.UltraStatusPanel()
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraStatusPanel3 As Infragistics.Win.UltraWinStatusBar.UltraStatusPanel = New Infragistics.Win.UltraWinStatusBar.UltraStatusPanel()
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraStatusPanel4 As Infragistics.Win.UltraWinStatusBar.UltraStatusPanel = New Infragistics.Win.UltraWinStatusBar.UltraStatusPanel()
        Dim UltraStatusPanel5 As Infragistics.Win.UltraWinStatusBar.UltraStatusPanel = New Infragistics.Win.UltraWinStatusBar.UltraStatusPanel()
        Dim UltraStatusPanel6 As Infragistics.Win.UltraWinStatusBar.UltraStatusPanel = New Infragistics.Win.UltraWinStatusBar.UltraStatusPanel()
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Dim UltraStatusPanel7 As Infragistics.Win.UltraWinStatusBar.UltraStatusPanel = New Infragistics.Win.UltraWinStatusBar.UltraStatusPanel()
        Dim UltraStatusPanel8 As Infragistics.Win.UltraWinStatusBar.UltraStatusPanel = New Infragistics.Win.UltraWinStatusBar.UltraStatusPanel()
        Me.menuTreeAdmin = New Link.Common.Controls.MenuTree()
        Me.dmMain = New Infragistics.Win.UltraWinDock.UltraDockManager(Me.components)
        Me._frmAdminUnpinnedTabAreaLeft = New Infragistics.Win.UltraWinDock.UnpinnedTabArea()
        Me._frmAdminUnpinnedTabAreaRight = New Infragistics.Win.UltraWinDock.UnpinnedTabArea()
        Me._frmAdminUnpinnedTabAreaTop = New Infragistics.Win.UltraWinDock.UnpinnedTabArea()
        Me._frmAdminUnpinnedTabAreaBottom = New Infragistics.Win.UltraWinDock.UnpinnedTabArea()
        Me._frmAdminAutoHideControl = New Infragistics.Win.UltraWinDock.AutoHideControl()
        Me.tabbedMdiMananger = New Infragistics.Win.UltraWinTabbedMdi.UltraTabbedMdiManager(Me.components)
        Me.WindowDockingArea1 = New Infragistics.Win.UltraWinDock.WindowDockingArea()
        Me.DockableWindow1 = New Infragistics.Win.UltraWinDock.DockableWindow()
        Me.statusBarAdmin = New Infragistics.Win.UltraWinStatusBar.UltraStatusBar()
        Me._frmMain_Toolbars_Dock_Area_Left = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me.tbmMain = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me._frmMain_Toolbars_Dock_Area_Right = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me._frmMain_Toolbars_Dock_Area_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me._frmMain_Toolbars_Dock_Area_Bottom = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me.timerLisans = New System.Windows.Forms.Timer(Me.components)
        Me.timerUserSession = New System.Windows.Forms.Timer(Me.components)
        CType(Me.menuTreeAdmin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dmMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tabbedMdiMananger, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.WindowDockingArea1.SuspendLayout()
        Me.DockableWindow1.SuspendLayout()
        CType(Me.statusBarAdmin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbmMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'menuTreeAdmin
        '
        Me.menuTreeAdmin.Directory = False
        Me.menuTreeAdmin.HelpContextID = Nothing
        Me.menuTreeAdmin.HierarchicalCheck = True
        Me.menuTreeAdmin.LoadMode = Common.Controls.MenuTree.MenuLoadMode.Rol
        Me.menuTreeAdmin.LoadReleations = False
        Me.menuTreeAdmin.Location = New System.Drawing.Point(0, 18)
        Me.menuTreeAdmin.MenuName = Nothing
        Me.menuTreeAdmin.MultiCheck = True
        Me.menuTreeAdmin.Name = "menuTreeAdmin"
        Dim Override1 As Infragistics.Win.UltraWinTree.Override = New Infragistics.Win.UltraWinTree.Override()
        Override1.ImageSize = New System.Drawing.Size(24, 24)
        Me.menuTreeAdmin.Override = Override1
        Me.menuTreeAdmin.Size = New System.Drawing.Size(256, 514)
        Me.menuTreeAdmin.TabIndex = 10
        DockableControlPane1.Control = Me.menuTreeAdmin
        DockableControlPane1.OriginalControlBounds = New System.Drawing.Rectangle(285, 198, 121, 97)
        DockableControlPane1.Size = New System.Drawing.Size(100, 100)
        DockableControlPane1.Text = "E-Defter Menü"
        DockableGroupPane1.Panes.AddRange(New Infragistics.Win.UltraWinDock.DockablePaneBase() {DockableControlPane1})
        DockableGroupPane1.Size = New System.Drawing.Size(256, 532)
        Me.dmMain.DockAreas.AddRange(New Infragistics.Win.UltraWinDock.DockAreaPane() {DockableGroupPane1})
        Me.dmMain.HostControl = Me
        '
        '_frmAdminUnpinnedTabAreaLeft
        '
        Me._frmAdminUnpinnedTabAreaLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me._frmAdminUnpinnedTabAreaLeft.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me._frmAdminUnpinnedTabAreaLeft.Location = New System.Drawing.Point(0, 0)
        Me._frmAdminUnpinnedTabAreaLeft.Name = "_frmAdminUnpinnedTabAreaLeft"
        Me._frmAdminUnpinnedTabAreaLeft.Owner = Me.dmMain
        Me._frmAdminUnpinnedTabAreaLeft.Size = New System.Drawing.Size(0, 532)
        Me._frmAdminUnpinnedTabAreaLeft.TabIndex = 5
        '
        '_frmAdminUnpinnedTabAreaRight
        '
        Me._frmAdminUnpinnedTabAreaRight.Dock = System.Windows.Forms.DockStyle.Right
        Me._frmAdminUnpinnedTabAreaRight.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me._frmAdminUnpinnedTabAreaRight.Location = New System.Drawing.Point(1005, 0)
        Me._frmAdminUnpinnedTabAreaRight.Name = "_frmAdminUnpinnedTabAreaRight"
        Me._frmAdminUnpinnedTabAreaRight.Owner = Me.dmMain
        Me._frmAdminUnpinnedTabAreaRight.Size = New System.Drawing.Size(0, 532)
        Me._frmAdminUnpinnedTabAreaRight.TabIndex = 6
        '
        '_frmAdminUnpinnedTabAreaTop
        '
        Me._frmAdminUnpinnedTabAreaTop.Dock = System.Windows.Forms.DockStyle.Top
        Me._frmAdminUnpinnedTabAreaTop.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me._frmAdminUnpinnedTabAreaTop.Location = New System.Drawing.Point(0, 0)
        Me._frmAdminUnpinnedTabAreaTop.Name = "_frmAdminUnpinnedTabAreaTop"
        Me._frmAdminUnpinnedTabAreaTop.Owner = Me.dmMain
        Me._frmAdminUnpinnedTabAreaTop.Size = New System.Drawing.Size(1005, 0)
        Me._frmAdminUnpinnedTabAreaTop.TabIndex = 7
        '
        '_frmAdminUnpinnedTabAreaBottom
        '
        Me._frmAdminUnpinnedTabAreaBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me._frmAdminUnpinnedTabAreaBottom.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me._frmAdminUnpinnedTabAreaBottom.Location = New System.Drawing.Point(0, 532)
        Me._frmAdminUnpinnedTabAreaBottom.Name = "_frmAdminUnpinnedTabAreaBottom"
        Me._frmAdminUnpinnedTabAreaBottom.Owner = Me.dmMain
        Me._frmAdminUnpinnedTabAreaBottom.Size = New System.Drawing.Size(1005, 0)
        Me._frmAdminUnpinnedTabAreaBottom.TabIndex = 8
        '
        '_frmAdminAutoHideControl
        '
        Me._frmAdminAutoHideControl.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me._frmAdminAutoHideControl.Location = New System.Drawing.Point(0, 0)
        Me._frmAdminAutoHideControl.Name = "_frmAdminAutoHideControl"
        Me._frmAdminAutoHideControl.Owner = Me.dmMain
        Me._frmAdminAutoHideControl.Size = New System.Drawing.Size(0, 0)
        Me._frmAdminAutoHideControl.TabIndex = 9
        '
        'tabbedMdiMananger
        '
        Me.tabbedMdiMananger.MdiParent = Me
        '
        'WindowDockingArea1
        '
        Me.WindowDockingArea1.Controls.Add(Me.DockableWindow1)
        Me.WindowDockingArea1.Dock = System.Windows.Forms.DockStyle.Left
        Me.WindowDockingArea1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.WindowDockingArea1.Location = New System.Drawing.Point(0, 0)
        Me.WindowDockingArea1.Name = "WindowDockingArea1"
        Me.WindowDockingArea1.Owner = Me.dmMain
        Me.WindowDockingArea1.Size = New System.Drawing.Size(261, 532)
        Me.WindowDockingArea1.TabIndex = 11
        '
        'DockableWindow1
        '
        Me.DockableWindow1.Controls.Add(Me.menuTreeAdmin)
        Me.DockableWindow1.Location = New System.Drawing.Point(0, 0)
        Me.DockableWindow1.Name = "DockableWindow1"
        Me.DockableWindow1.Owner = Me.dmMain
        Me.DockableWindow1.Size = New System.Drawing.Size(256, 532)
        Me.DockableWindow1.TabIndex = 22
        '
        'statusBarAdmin
        '
        Me.statusBarAdmin.Location = New System.Drawing.Point(0, 532)
        Me.statusBarAdmin.Name = "statusBarAdmin"
        Appearance10.Image = My.Resources.Resources.COMPANY3
        UltraStatusPanel1.Appearance = Appearance10
        UltraStatusPanel1.Key = "Sirket"
        UltraStatusPanel1.SizingMode = Infragistics.Win.UltraWinStatusBar.PanelSizingMode.Spring
        Appearance11.Image = My.Resources.Resources.PERIOD
        UltraStatusPanel2.Appearance = Appearance11
        UltraStatusPanel2.Key = "Donem"
        UltraStatusPanel2.SizingMode = Infragistics.Win.UltraWinStatusBar.PanelSizingMode.Spring
        Appearance12.Image = My.Resources.Resources.user
        UltraStatusPanel3.Appearance = Appearance12
        UltraStatusPanel3.Key = "User"
        UltraStatusPanel3.SizingMode = Infragistics.Win.UltraWinStatusBar.PanelSizingMode.Spring
        UltraStatusPanel4.Key = "Version"
        UltraStatusPanel5.Style = Infragistics.Win.UltraWinStatusBar.PanelStyle.LongDate
        Appearance8.Image = CType(resources.GetObject("Appearance4.Image"), Object)
        UltraStatusPanel6.Appearance = Appearance8
        UltraStatusPanel6.Style = Infragistics.Win.UltraWinStatusBar.PanelStyle.Progress
        UltraStatusPanel7.KeyStateInfo.Key = Infragistics.Win.UltraWinStatusBar.KeyState.CAPSLOCK
        UltraStatusPanel7.Style = Infragistics.Win.UltraWinStatusBar.PanelStyle.KeyState
        UltraStatusPanel7.Width = 50
        UltraStatusPanel8.Style = Infragistics.Win.UltraWinStatusBar.PanelStyle.KeyState
        UltraStatusPanel8.Width = 50
        Me.statusBarAdmin.Panels.AddRange(New Infragistics.Win.UltraWinStatusBar.UltraStatusPanel() {UltraStatusPanel1, UltraStatusPanel2, UltraStatusPanel3, UltraStatusPanel4, UltraStatusPanel5, UltraStatusPanel6, UltraStatusPanel7, UltraStatusPanel8})
        Me.statusBarAdmin.Size = New System.Drawing.Size(1005, 23)
        Me.statusBarAdmin.TabIndex = 19
        Me.statusBarAdmin.ViewStyle = Infragistics.Win.UltraWinStatusBar.ViewStyle.Office2007
        '
        '_frmMain_Toolbars_Dock_Area_Left
        '
        Me._frmMain_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmMain_Toolbars_Dock_Area_Left.BackColor = System.Drawing.Color.FromArgb(CType(CType(229, Byte), Integer), CType(CType(229, Byte), Integer), CType(CType(215, Byte), Integer))
        Me._frmMain_Toolbars_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left
        Me._frmMain_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmMain_Toolbars_Dock_Area_Left.Location = New System.Drawing.Point(0, 0)
        Me._frmMain_Toolbars_Dock_Area_Left.Name = "_frmMain_Toolbars_Dock_Area_Left"
        Me._frmMain_Toolbars_Dock_Area_Left.Size = New System.Drawing.Size(0, 532)
        Me._frmMain_Toolbars_Dock_Area_Left.ToolbarsManager = Me.tbmMain
        '
        'tbmMain
        '
        Me.tbmMain.DesignerFlags = 1
        Me.tbmMain.DockWithinContainer = Me
        Me.tbmMain.DockWithinContainerBaseType = GetType(System.Windows.Forms.Form)
        Me.tbmMain.MenuAnimationStyle = Infragistics.Win.UltraWinToolbars.MenuAnimationStyle.None
        Me.tbmMain.ShowQuickCustomizeButton = False
        Me.tbmMain.Style = Infragistics.Win.UltraWinToolbars.ToolbarStyle.Office2003
        '
        '_frmMain_Toolbars_Dock_Area_Right
        '
        Me._frmMain_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmMain_Toolbars_Dock_Area_Right.BackColor = System.Drawing.Color.FromArgb(CType(CType(229, Byte), Integer), CType(CType(229, Byte), Integer), CType(CType(215, Byte), Integer))
        Me._frmMain_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right
        Me._frmMain_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmMain_Toolbars_Dock_Area_Right.Location = New System.Drawing.Point(1005, 0)
        Me._frmMain_Toolbars_Dock_Area_Right.Name = "_frmMain_Toolbars_Dock_Area_Right"
        Me._frmMain_Toolbars_Dock_Area_Right.Size = New System.Drawing.Size(0, 532)
        Me._frmMain_Toolbars_Dock_Area_Right.ToolbarsManager = Me.tbmMain
        '
        '_frmMain_Toolbars_Dock_Area_Top
        '
        Me._frmMain_Toolbars_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmMain_Toolbars_Dock_Area_Top.BackColor = System.Drawing.Color.FromArgb(CType(CType(229, Byte), Integer), CType(CType(229, Byte), Integer), CType(CType(215, Byte), Integer))
        Me._frmMain_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top
        Me._frmMain_Toolbars_Dock_Area_Top.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmMain_Toolbars_Dock_Area_Top.Location = New System.Drawing.Point(0, 0)
        Me._frmMain_Toolbars_Dock_Area_Top.Name = "_frmMain_Toolbars_Dock_Area_Top"
        Me._frmMain_Toolbars_Dock_Area_Top.Size = New System.Drawing.Size(1005, 0)
        Me._frmMain_Toolbars_Dock_Area_Top.ToolbarsManager = Me.tbmMain
        '
        '_frmMain_Toolbars_Dock_Area_Bottom
        '
        Me._frmMain_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmMain_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.Color.FromArgb(CType(CType(229, Byte), Integer), CType(CType(229, Byte), Integer), CType(CType(215, Byte), Integer))
        Me._frmMain_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom
        Me._frmMain_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmMain_Toolbars_Dock_Area_Bottom.Location = New System.Drawing.Point(0, 532)
        Me._frmMain_Toolbars_Dock_Area_Bottom.Name = "_frmMain_Toolbars_Dock_Area_Bottom"
        Me._frmMain_Toolbars_Dock_Area_Bottom.Size = New System.Drawing.Size(1005, 0)
        Me._frmMain_Toolbars_Dock_Area_Bottom.ToolbarsManager = Me.tbmMain
        '
        'timerLisans
        '
        Me.timerLisans.Interval = 60000
        '
        'timerUserSession
        '
        Me.timerUserSession.Interval = 60000
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1005, 555)
        Me.Controls.Add(Me._frmAdminAutoHideControl)
        Me.Controls.Add(Me.WindowDockingArea1)
        Me.Controls.Add(Me._frmAdminUnpinnedTabAreaTop)
        Me.Controls.Add(Me._frmAdminUnpinnedTabAreaBottom)
        Me.Controls.Add(Me._frmAdminUnpinnedTabAreaLeft)
        Me.Controls.Add(Me._frmAdminUnpinnedTabAreaRight)
        Me.Controls.Add(Me._frmMain_Toolbars_Dock_Area_Left)
        Me.Controls.Add(Me._frmMain_Toolbars_Dock_Area_Right)
        Me.Controls.Add(Me._frmMain_Toolbars_Dock_Area_Bottom)
        Me.Controls.Add(Me.statusBarAdmin)
        Me.Controls.Add(Me._frmMain_Toolbars_Dock_Area_Top)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.Name = "frmMain"
        Me.Text = "Contoso Elektronik Defter Uygulaması"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.menuTreeAdmin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dmMain, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tabbedMdiMananger, System.ComponentModel.ISupportInitialize).EndInit()
        Me.WindowDockingArea1.ResumeLayout(False)
        Me.DockableWindow1.ResumeLayout(False)
        CType(Me.statusBarAdmin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbmMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
