Partial Class BExOpenForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            Static fTerminateCalled As Boolean
            If Not fTerminateCalled Then
                fTerminateCalled = True
            End If
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    Public WithEvents ctlSearchTxt As com.sap.bi.et.common.BExControls.BExBCHistTextBox
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents lblSearch As System.Windows.Forms.Label
    Public WithEvents picFooter As System.Windows.Forms.Panel
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents lblView As System.Windows.Forms.Label
    Public WithEvents picHeader As System.Windows.Forms.Panel
    Public WithEvents ocxOpenCtrl As BExOpenCtrl
    Friend WithEvents ocxToolbar As System.Windows.Forms.ToolBar
    Friend WithEvents TBB_SEARCH As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBB_SEP1 As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBB_NEW_FAVORITE As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBB_NEW_ROLE_ITEM As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBB_NEW As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBB_CHANGE As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBB_DISPLAY As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBB_DELETE As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBB_SEP2 As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBB_SHOW_TECHNAME As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBB_SHOW_PROPERTIES As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBB_SEP_1a As System.Windows.Forms.ToolBarButton
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(BExOpenForm))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.picFooter = New System.Windows.Forms.Panel
        Me.ctlSearchTxt = New com.sap.bi.et.common.BExControls.BExBCHistTextBox
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.lblSearch = New System.Windows.Forms.Label
        Me.picHeader = New System.Windows.Forms.Panel
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.lblView = New System.Windows.Forms.Label
        Me.ocxOpenCtrl = New BExOpenCtrl
        Me.ocxToolbar = New System.Windows.Forms.ToolBar
        Me.TBB_SEARCH = New System.Windows.Forms.ToolBarButton
        Me.TBB_SEP1 = New System.Windows.Forms.ToolBarButton
        Me.TBB_NEW_FAVORITE = New System.Windows.Forms.ToolBarButton
        Me.TBB_NEW_ROLE_ITEM = New System.Windows.Forms.ToolBarButton
        Me.TBB_SEP_1a = New System.Windows.Forms.ToolBarButton
        Me.TBB_NEW = New System.Windows.Forms.ToolBarButton
        Me.TBB_CHANGE = New System.Windows.Forms.ToolBarButton
        Me.TBB_DISPLAY = New System.Windows.Forms.ToolBarButton
        Me.TBB_DELETE = New System.Windows.Forms.ToolBarButton
        Me.TBB_SEP2 = New System.Windows.Forms.ToolBarButton
        Me.TBB_SHOW_TECHNAME = New System.Windows.Forms.ToolBarButton
        Me.TBB_SHOW_PROPERTIES = New System.Windows.Forms.ToolBarButton
        Me.picFooter.SuspendLayout()
        Me.picHeader.SuspendLayout()
        Me.SuspendLayout()
        '
        'picFooter
        '
        Me.picFooter.BackColor = System.Drawing.SystemColors.Control
        Me.picFooter.Controls.Add(Me.ctlSearchTxt)
        Me.picFooter.Controls.Add(Me.cmdOK)
        Me.picFooter.Controls.Add(Me.cmdCancel)
        Me.picFooter.Controls.Add(Me.lblSearch)
        Me.picFooter.Cursor = System.Windows.Forms.Cursors.Default
        Me.picFooter.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.picFooter.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picFooter.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picFooter.Location = New System.Drawing.Point(0, 315)
        Me.picFooter.Name = "picFooter"
        Me.picFooter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picFooter.Size = New System.Drawing.Size(627, 80)
        Me.picFooter.TabIndex = 6
        '
        'ctlSearchTxt
        '
        Me.ctlSearchTxt.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.ctlSearchTxt.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ctlSearchTxt.Charlist = Nothing
        Me.ctlSearchTxt.Cursor = System.Windows.Forms.Cursors.Default
        Me.ctlSearchTxt.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ctlSearchTxt.ForeColor = System.Drawing.Color.Black
        Me.ctlSearchTxt.HistoryAging = System.TimeSpan.Parse("00:00:00")
        Me.ctlSearchTxt.HistoryAutoFilter = com.sap.bi.et.common.BExControls.BExBCHistTextBox.EnumHistoryAutoFilter.Disabled
        Me.ctlSearchTxt.HistoryLength = 15
        Me.ctlSearchTxt.HistoryRegistryMergeOrder = com.sap.bi.et.common.BExControls.BExBCHistTextBox.EnumHistoryRegistryMergeOrder.NewestAsFirstLast
        Me.ctlSearchTxt.HistorySortOrder = com.sap.bi.et.common.BExControls.BExBCHistTextBox.EnumHistorySortOrder.NewestAsFirstLast
        Me.ctlSearchTxt.InitReg = ""
        Me.ctlSearchTxt.Location = New System.Drawing.Point(304, 8)
        Me.ctlSearchTxt.Name = "ctlSearchTxt"
        Me.ctlSearchTxt.RestrictionMode = com.sap.bi.et.common.BExControls.IBExBCRestriction.BExBCRestrictionMode.ModeAllowed
        Me.ctlSearchTxt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ctlSearchTxt.Size = New System.Drawing.Size(289, 22)
        Me.ctlSearchTxt.TabIndex = 0
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(384, 40)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(97, 28)
        Me.cmdOK.TabIndex = 8
        Me.cmdOK.Text = "&Open"
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(496, 40)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(97, 28)
        Me.cmdCancel.TabIndex = 9
        Me.cmdCancel.Text = "&Cancel"
        '
        'lblSearch
        '
        Me.lblSearch.BackColor = System.Drawing.SystemColors.Control
        Me.lblSearch.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSearch.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSearch.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSearch.Location = New System.Drawing.Point(88, 12)
        Me.lblSearch.Name = "lblSearch"
        Me.lblSearch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSearch.Size = New System.Drawing.Size(209, 33)
        Me.lblSearch.TabIndex = 2
        Me.lblSearch.Text = "Name / Description"
        '
        'picHeader
        '
        Me.picHeader.BackColor = System.Drawing.SystemColors.Control
        Me.picHeader.Controls.Add(Me.Frame1)
        Me.picHeader.Cursor = System.Windows.Forms.Cursors.Default
        Me.picHeader.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picHeader.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picHeader.Location = New System.Drawing.Point(0, 0)
        Me.picHeader.Name = "picHeader"
        Me.picHeader.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picHeader.Size = New System.Drawing.Size(632, 32)
        Me.picHeader.TabIndex = 5
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(120, 24)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(169, 16)
        Me.Frame1.TabIndex = 3
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Frame1"
        '
        'lblView
        '
        Me.lblView.BackColor = System.Drawing.SystemColors.Control
        Me.lblView.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblView.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblView.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblView.Location = New System.Drawing.Point(384, 8)
        Me.lblView.Name = "lblView"
        Me.lblView.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblView.Size = New System.Drawing.Size(185, 24)
        Me.lblView.TabIndex = 1
        '
        'ocxOpenCtrl
        '
        Me.ocxOpenCtrl.BackColor = System.Drawing.SystemColors.Control
        Me.ocxOpenCtrl.Cursor = System.Windows.Forms.Cursors.Default
        Me.ocxOpenCtrl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ocxOpenCtrl.DockPadding.All = 4
        Me.ocxOpenCtrl.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxOpenCtrl.ForeColor = System.Drawing.Color.Black
        Me.ocxOpenCtrl.interruptedByServer = False
        Me.ocxOpenCtrl.Location = New System.Drawing.Point(0, 28)
        Me.ocxOpenCtrl.Name = "ocxOpenCtrl"
        Me.ocxOpenCtrl.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ocxOpenCtrl.Size = New System.Drawing.Size(627, 287)
        Me.ocxOpenCtrl.TabIndex = 7
        '
        'ocxToolbar
        '
        Me.ocxToolbar.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.TBB_SEARCH, Me.TBB_SEP1, Me.TBB_NEW_FAVORITE, Me.TBB_NEW_ROLE_ITEM, Me.TBB_SEP_1a, Me.TBB_NEW, Me.TBB_CHANGE, Me.TBB_DISPLAY, Me.TBB_DELETE, Me.TBB_SEP2, Me.TBB_SHOW_TECHNAME, Me.TBB_SHOW_PROPERTIES})
        Me.ocxToolbar.DropDownArrows = True
        Me.ocxToolbar.Location = New System.Drawing.Point(0, 0)
        Me.ocxToolbar.Name = "ocxToolbar"
        Me.ocxToolbar.ShowToolTips = True
        Me.ocxToolbar.Size = New System.Drawing.Size(627, 28)
        Me.ocxToolbar.TabIndex = 8
        '
        'TBB_SEARCH
        '
        Me.TBB_SEARCH.ToolTipText = "Search"
        '
        'TBB_SEP1
        '
        Me.TBB_SEP1.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'TBB_SEP_1a
        '
        Me.TBB_SEP_1a.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'TBB_SEP2
        '
        Me.TBB_SEP2.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'TBB_SHOW_TECHNAME
        '
        Me.TBB_SHOW_TECHNAME.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        '
        'TBB_SHOW_PROPERTIES
        '
        Me.TBB_SHOW_PROPERTIES.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        '
        'BExOpenForm
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(627, 395)
        Me.Controls.Add(Me.lblView)
        Me.Controls.Add(Me.ocxOpenCtrl)
        Me.Controls.Add(Me.ocxToolbar)
        Me.Controls.Add(Me.picFooter)
        Me.Controls.Add(Me.picHeader)
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(4, 23)
        Me.Name = "BExOpenForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "BEx Open "
        Me.picFooter.ResumeLayout(False)
        Me.picHeader.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
