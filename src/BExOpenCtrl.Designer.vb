Partial Class BExOpenCtrl
    Inherits System.Windows.Forms.UserControl

    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
            If Not pSearchDlg Is Nothing Then pSearchDlg.Dispose()
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents PropertiesTimer As System.Windows.Forms.Timer
    Public WithEvents ocxButtonBar As BExButtonBar
    Friend WithEvents _ocxTree0 As xBExTableTree
    Friend WithEvents _ocxTree1 As xBExTableTree
    Friend WithEvents _ocxTree2 As xBExTableTree
    Friend WithEvents _ocxTree3 As xBExTableTree
    Friend WithEvents _ocxTree4 As xBExTableTree
    Public WithEvents MenuDisplay As System.Windows.Forms.MenuItem
    Public WithEvents MenuSort As System.Windows.Forms.MenuItem
    Public WithEvents MenuChange As System.Windows.Forms.MenuItem
    Public WithEvents MenuCreate As System.Windows.Forms.MenuItem
    Public WithEvents MenuDelete As System.Windows.Forms.MenuItem
    Public WithEvents MenuFolderCreate As System.Windows.Forms.MenuItem
    Public WithEvents MenuFolderDelete As System.Windows.Forms.MenuItem
    Public WithEvents MenuLine As System.Windows.Forms.MenuItem
    Public WithEvents MenuProperties As System.Windows.Forms.MenuItem
    Public WithEvents MenuMain As System.Windows.Forms.ContextMenu
    Public WithEvents pnlTrees As System.Windows.Forms.Panel
    Friend WithEvents pnlUpperTree As System.Windows.Forms.Panel
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents grdPROPERTIES As System.Windows.Forms.DataGrid
    Friend WithEvents dtsPROPERTIES As System.Data.DataSet
    Friend WithEvents dtaPROPERTIES As System.Data.DataTable
    Friend WithEvents dcoPROPERTY As System.Data.DataColumn
    Friend WithEvents dcoVALUE As System.Data.DataColumn
    Friend WithEvents gtsPROPERTIES As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents gcsPROPERTY As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents gcsVALUE As System.Windows.Forms.DataGridTextBoxColumn

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.PropertiesTimer = New System.Windows.Forms.Timer(Me.components)
        Me.pnlTrees = New System.Windows.Forms.Panel
        Me.pnlUpperTree = New System.Windows.Forms.Panel
        Me._ocxTree1 = New xBExTableTree
        Me._ocxTree4 = New xBExTableTree
        Me._ocxTree2 = New xBExTableTree
        Me._ocxTree3 = New xBExTableTree
        Me._ocxTree0 = New xBExTableTree
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.grdPROPERTIES = New System.Windows.Forms.DataGrid
        Me.dtaPROPERTIES = New System.Data.DataTable
        Me.dcoPROPERTY = New System.Data.DataColumn
        Me.dcoVALUE = New System.Data.DataColumn
        Me.gtsPROPERTIES = New System.Windows.Forms.DataGridTableStyle
        Me.gcsPROPERTY = New System.Windows.Forms.DataGridTextBoxColumn
        Me.gcsVALUE = New System.Windows.Forms.DataGridTextBoxColumn
        Me.ocxButtonBar = New BExButtonBar
        Me.MenuMain = New System.Windows.Forms.ContextMenu
        Me.MenuDisplay = New System.Windows.Forms.MenuItem
        Me.MenuSort = New System.Windows.Forms.MenuItem
        Me.MenuChange = New System.Windows.Forms.MenuItem
        Me.MenuCreate = New System.Windows.Forms.MenuItem
        Me.MenuDelete = New System.Windows.Forms.MenuItem
        Me.MenuFolderCreate = New System.Windows.Forms.MenuItem
        Me.MenuFolderDelete = New System.Windows.Forms.MenuItem
        Me.MenuLine = New System.Windows.Forms.MenuItem
        Me.MenuProperties = New System.Windows.Forms.MenuItem
        Me.dtsPROPERTIES = New System.Data.DataSet
        Me.pnlTrees.SuspendLayout()
        Me.pnlUpperTree.SuspendLayout()
        Me.grdPROPERTIES.SuspendLayout()
        CType(Me.grdPROPERTIES, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtaPROPERTIES, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtsPROPERTIES, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PropertiesTimer
        '
        Me.PropertiesTimer.Interval = 500
        '
        'pnlTrees
        '
        Me.pnlTrees.BackColor = System.Drawing.SystemColors.Control
        Me.pnlTrees.Controls.Add(Me.pnlUpperTree)
        Me.pnlTrees.Controls.Add(Me.Splitter1)
        Me.pnlTrees.Controls.Add(Me.grdPROPERTIES)
        Me.pnlTrees.Cursor = System.Windows.Forms.Cursors.Default
        Me.pnlTrees.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTrees.DockPadding.All = 5
        Me.pnlTrees.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlTrees.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlTrees.Location = New System.Drawing.Point(108, 4)
        Me.pnlTrees.Name = "pnlTrees"
        Me.pnlTrees.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pnlTrees.Size = New System.Drawing.Size(407, 265)
        Me.pnlTrees.TabIndex = 9
        '
        'pnlUpperTree
        '
        Me.pnlUpperTree.BackColor = System.Drawing.SystemColors.HighlightText
        Me.pnlUpperTree.Controls.Add(Me._ocxTree1)
        Me.pnlUpperTree.Controls.Add(Me._ocxTree4)
        Me.pnlUpperTree.Controls.Add(Me._ocxTree2)
        Me.pnlUpperTree.Controls.Add(Me._ocxTree3)
        Me.pnlUpperTree.Controls.Add(Me._ocxTree0)
        Me.pnlUpperTree.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlUpperTree.Location = New System.Drawing.Point(5, 5)
        Me.pnlUpperTree.Name = "pnlUpperTree"
        Me.pnlUpperTree.Size = New System.Drawing.Size(397, 0)
        Me.pnlUpperTree.TabIndex = 16
        '
        '_ocxTree1
        '
        Me._ocxTree1.AllowEditing = False
        Me._ocxTree1.BackColor = System.Drawing.SystemColors.Info
        Me._ocxTree1.BuildUpMode = CType(0, com.sap.bi.et.common.BExTree.BExTreeConst.BuildupMode)
        Me._ocxTree1.Dock = System.Windows.Forms.DockStyle.Fill
        Me._ocxTree1.ExtendLastCol = True
        Me._ocxTree1.HasHeader = True
        Me._ocxTree1.HierarchyColumnIndex = -1
        Me._ocxTree1.HierarchyColumnName = Nothing
        Me._ocxTree1.HierarchyHeaderWidth = 0
        Me._ocxTree1.ImageIndex = -1
        Me._ocxTree1.Location = New System.Drawing.Point(0, 0)
        Me._ocxTree1.Name = "_ocxTree1"
        Me._ocxTree1.ScreenUpdate = False
        Me._ocxTree1.SelectedImageIndex = -1
        Me._ocxTree1.SelectionMode = CType(1, com.sap.bi.et.common.BExTree.BExTreeConst.SelectionMode)
        Me._ocxTree1.SetColNumber = 1
        Me._ocxTree1.Size = New System.Drawing.Size(397, 0)
        Me._ocxTree1.SortColName = Nothing
        Me._ocxTree1.TabIndex = 11
        Me._ocxTree1.Visible = False
        Me._ocxTree1.WithHeader = True
        '
        '_ocxTree4
        '
        Me._ocxTree4.AllowEditing = True
        Me._ocxTree4.BuildUpMode = CType(0, com.sap.bi.et.common.BExTree.BExTreeConst.BuildupMode)
        Me._ocxTree4.Dock = System.Windows.Forms.DockStyle.Fill
        Me._ocxTree4.ExtendLastCol = True
        Me._ocxTree4.HasHeader = True
        Me._ocxTree4.HierarchyColumnIndex = -1
        Me._ocxTree4.HierarchyColumnName = Nothing
        Me._ocxTree4.HierarchyHeaderWidth = 0
        Me._ocxTree4.ImageIndex = -1
        Me._ocxTree4.LabelEdit = True
        Me._ocxTree4.Location = New System.Drawing.Point(0, 0)
        Me._ocxTree4.Name = "_ocxTree4"
        Me._ocxTree4.ScreenUpdate = False
        Me._ocxTree4.SelectedImageIndex = -1
        Me._ocxTree4.SelectionMode = CType(1, com.sap.bi.et.common.BExTree.BExTreeConst.SelectionMode)
        Me._ocxTree4.SetColNumber = 1
        Me._ocxTree4.Size = New System.Drawing.Size(397, 0)
        Me._ocxTree4.SortColName = Nothing
        Me._ocxTree4.TabIndex = 14
        Me._ocxTree4.Visible = False
        Me._ocxTree4.WithHeader = True
        '
        '_ocxTree2
        '
        Me._ocxTree2.AllowEditing = True
        Me._ocxTree2.BuildUpMode = CType(0, com.sap.bi.et.common.BExTree.BExTreeConst.BuildupMode)
        Me._ocxTree2.Dock = System.Windows.Forms.DockStyle.Fill
        Me._ocxTree2.ExtendLastCol = True
        Me._ocxTree2.HasHeader = True
        Me._ocxTree2.HierarchyColumnIndex = -1
        Me._ocxTree2.HierarchyColumnName = Nothing
        Me._ocxTree2.HierarchyHeaderWidth = 0
        Me._ocxTree2.ImageIndex = -1
        Me._ocxTree2.LabelEdit = True
        Me._ocxTree2.Location = New System.Drawing.Point(0, 0)
        Me._ocxTree2.Name = "_ocxTree2"
        Me._ocxTree2.ScreenUpdate = False
        Me._ocxTree2.SelectedImageIndex = -1
        Me._ocxTree2.SelectionMode = CType(1, com.sap.bi.et.common.BExTree.BExTreeConst.SelectionMode)
        Me._ocxTree2.SetColNumber = 1
        Me._ocxTree2.Size = New System.Drawing.Size(397, 0)
        Me._ocxTree2.SortColName = Nothing
        Me._ocxTree2.TabIndex = 11
        Me._ocxTree2.Visible = False
        Me._ocxTree2.WithHeader = True
        '
        '_ocxTree3
        '
        Me._ocxTree3.AllowEditing = True
        Me._ocxTree3.BuildUpMode = CType(0, com.sap.bi.et.common.BExTree.BExTreeConst.BuildupMode)
        Me._ocxTree3.Dock = System.Windows.Forms.DockStyle.Fill
        Me._ocxTree3.ExtendLastCol = True
        Me._ocxTree3.HasHeader = True
        Me._ocxTree3.HierarchyColumnIndex = -1
        Me._ocxTree3.HierarchyColumnName = Nothing
        Me._ocxTree3.HierarchyHeaderWidth = 0
        Me._ocxTree3.ImageIndex = -1
        Me._ocxTree3.LabelEdit = True
        Me._ocxTree3.Location = New System.Drawing.Point(0, 0)
        Me._ocxTree3.Name = "_ocxTree3"
        Me._ocxTree3.ScreenUpdate = False
        Me._ocxTree3.SelectedImageIndex = -1
        Me._ocxTree3.SelectionMode = CType(1, com.sap.bi.et.common.BExTree.BExTreeConst.SelectionMode)
        Me._ocxTree3.SetColNumber = 1
        Me._ocxTree3.Size = New System.Drawing.Size(397, 0)
        Me._ocxTree3.SortColName = Nothing
        Me._ocxTree3.TabIndex = 13
        Me._ocxTree3.Visible = False
        Me._ocxTree3.WithHeader = True
        '
        '_ocxTree0
        '
        Me._ocxTree0.AllowEditing = True
        Me._ocxTree0.BuildUpMode = CType(0, com.sap.bi.et.common.BExTree.BExTreeConst.BuildupMode)
        Me._ocxTree0.Dock = System.Windows.Forms.DockStyle.Fill
        Me._ocxTree0.ExtendLastCol = True
        Me._ocxTree0.HasHeader = True
        Me._ocxTree0.HierarchyColumnIndex = -1
        Me._ocxTree0.HierarchyColumnName = Nothing
        Me._ocxTree0.HierarchyHeaderWidth = 0
        Me._ocxTree0.ImageIndex = -1
        Me._ocxTree0.LabelEdit = True
        Me._ocxTree0.Location = New System.Drawing.Point(0, 0)
        Me._ocxTree0.Name = "_ocxTree0"
        Me._ocxTree0.ScreenUpdate = False
        Me._ocxTree0.SelectedImageIndex = -1
        Me._ocxTree0.SelectionMode = CType(1, com.sap.bi.et.common.BExTree.BExTreeConst.SelectionMode)
        Me._ocxTree0.SetColNumber = 1
        Me._ocxTree0.Size = New System.Drawing.Size(397, 0)
        Me._ocxTree0.SortColName = Nothing
        Me._ocxTree0.TabIndex = 10
        Me._ocxTree0.WithHeader = True
        '
        'Splitter1
        '
        Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Splitter1.Location = New System.Drawing.Point(5, 2)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(397, 3)
        Me.Splitter1.TabIndex = 18
        Me.Splitter1.TabStop = False
        '
        'grdPROPERTIES
        '
        Me.grdPROPERTIES.AllowNavigation = False
        Me.grdPROPERTIES.CaptionVisible = False
        Me.grdPROPERTIES.DataMember = ""
        Me.grdPROPERTIES.DataSource = Me.dtaPROPERTIES
        Me.grdPROPERTIES.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.grdPROPERTIES.Enabled = False
        Me.grdPROPERTIES.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.grdPROPERTIES.Location = New System.Drawing.Point(5, 5)
        Me.grdPROPERTIES.Name = "grdPROPERTIES"
        Me.grdPROPERTIES.ReadOnly = True
        Me.grdPROPERTIES.Size = New System.Drawing.Size(397, 255)
        Me.grdPROPERTIES.TabIndex = 15
        Me.grdPROPERTIES.TableStyles.AddRange(New System.Windows.Forms.DataGridTableStyle() {Me.gtsPROPERTIES})
        '
        'dtaPROPERTIES
        '
        Me.dtaPROPERTIES.Columns.AddRange(New System.Data.DataColumn() {Me.dcoPROPERTY, Me.dcoVALUE})
        Me.dtaPROPERTIES.TableName = "PROPERTIES"
        '
        'dcoPROPERTY
        '
        Me.dcoPROPERTY.Caption = "Property"
        Me.dcoPROPERTY.ColumnName = "PROPERTY"
        Me.dcoPROPERTY.DefaultValue = ""
        '
        'dcoVALUE
        '
        Me.dcoVALUE.Caption = "Property Value"
        Me.dcoVALUE.ColumnName = "VALUE"
        Me.dcoVALUE.DefaultValue = ""
        '
        'gtsPROPERTIES
        '
        Me.gtsPROPERTIES.DataGrid = Me.grdPROPERTIES
        Me.gtsPROPERTIES.GridColumnStyles.AddRange(New System.Windows.Forms.DataGridColumnStyle() {Me.gcsPROPERTY, Me.gcsVALUE})
        Me.gtsPROPERTIES.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.gtsPROPERTIES.MappingName = "PROPERTIES"
        Me.gtsPROPERTIES.PreferredColumnWidth = 130
        Me.gtsPROPERTIES.RowHeadersVisible = False
        Me.gtsPROPERTIES.RowHeaderWidth = 130
        '
        'gcsPROPERTY
        '
        Me.gcsPROPERTY.Format = ""
        Me.gcsPROPERTY.FormatInfo = Nothing
        Me.gcsPROPERTY.HeaderText = "MyProp"
        Me.gcsPROPERTY.MappingName = "PROPERTY"
        Me.gcsPROPERTY.NullText = ""
        Me.gcsPROPERTY.Width = 110
        '
        'gcsVALUE
        '
        Me.gcsVALUE.Format = ""
        Me.gcsVALUE.FormatInfo = Nothing
        Me.gcsVALUE.HeaderText = "MyVal"
        Me.gcsVALUE.MappingName = "VALUE"
        Me.gcsVALUE.Width = 200
        '
        'ocxButtonBar
        '
        Me.ocxButtonBar.BackColor = System.Drawing.SystemColors.Control
        Me.ocxButtonBar.Cursor = System.Windows.Forms.Cursors.Default
        Me.ocxButtonBar.Dock = System.Windows.Forms.DockStyle.Left
        Me.ocxButtonBar.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxButtonBar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ocxButtonBar.GlobalData = Nothing
        Me.ocxButtonBar.Location = New System.Drawing.Point(4, 4)
        Me.ocxButtonBar.Name = "ocxButtonBar"
        Me.ocxButtonBar.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ocxButtonBar.Size = New System.Drawing.Size(104, 265)
        Me.ocxButtonBar.TabIndex = 1
        '
        'MenuMain
        '
        Me.MenuMain.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuDisplay, Me.MenuSort, Me.MenuChange, Me.MenuCreate, Me.MenuDelete, Me.MenuFolderCreate, Me.MenuFolderDelete, Me.MenuLine, Me.MenuProperties})
        '
        'MenuDisplay
        '
        Me.MenuDisplay.Index = 0
        Me.MenuDisplay.Text = "Anzeigen"
        '
        'MenuSort
        '
        Me.MenuSort.Index = 1
        Me.MenuSort.Text = "Sort"
        '
        'MenuChange
        '
        Me.MenuChange.Index = 2
        Me.MenuChange.Text = "Ändern"
        '
        'MenuCreate
        '
        Me.MenuCreate.Index = 3
        Me.MenuCreate.Text = "Anlegen"
        '
        'MenuDelete
        '
        Me.MenuDelete.Index = 4
        Me.MenuDelete.Text = "Löschen"
        '
        'MenuFolderCreate
        '
        Me.MenuFolderCreate.Index = 5
        Me.MenuFolderCreate.Text = "Ordner anlegen"
        '
        'MenuFolderDelete
        '
        Me.MenuFolderDelete.Index = 6
        Me.MenuFolderDelete.Text = "Ordner löschen"
        '
        'MenuLine
        '
        Me.MenuLine.Index = 7
        Me.MenuLine.Text = "-"
        '
        'MenuProperties
        '
        Me.MenuProperties.Index = 8
        Me.MenuProperties.Text = "Eigenschaften"
        '
        'dtsPROPERTIES
        '
        Me.dtsPROPERTIES.DataSetName = "dtsPROPERTIES"
        Me.dtsPROPERTIES.Locale = New System.Globalization.CultureInfo("de-DE")
        Me.dtsPROPERTIES.Tables.AddRange(New System.Data.DataTable() {Me.dtaPROPERTIES})
        '
        'BExOpenCtrl
        '
        Me.Controls.Add(Me.pnlTrees)
        Me.Controls.Add(Me.ocxButtonBar)
        Me.DockPadding.All = 4
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "BExOpenCtrl"
        Me.Size = New System.Drawing.Size(519, 273)
        Me.pnlTrees.ResumeLayout(False)
        Me.pnlUpperTree.ResumeLayout(False)
        Me.grdPROPERTIES.ResumeLayout(False)
        CType(Me.grdPROPERTIES, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtaPROPERTIES, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtsPROPERTIES, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
