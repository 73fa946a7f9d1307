Partial Class BExButtonBar
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents _cmdButton_3 As System.Windows.Forms.Button
    Public WithEvents _cmdButton_2 As System.Windows.Forms.Button
    Public WithEvents _cmdButton_1 As System.Windows.Forms.Button
    Public WithEvents _cmdButton_0 As System.Windows.Forms.Button
    Public WithEvents picFrame As System.Windows.Forms.Panel
    Public WithEvents cmdButton As com.sap.bi.et.common.BExDialogOpenSave.ButtonArray
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.picFrame = New System.Windows.Forms.Panel
        Me._cmdButton_3 = New System.Windows.Forms.Button
        Me._cmdButton_2 = New System.Windows.Forms.Button
        Me._cmdButton_1 = New System.Windows.Forms.Button
        Me._cmdButton_0 = New System.Windows.Forms.Button
        Me.cmdButton = New com.sap.bi.et.common.BExDialogOpenSave.ButtonArray(Me.ParentForm)
        Me.picFrame.SuspendLayout()
        Me.SuspendLayout()
        '
        'picFrame
        '
        Me.picFrame.BackColor = System.Drawing.SystemColors.ControlDark
        Me.picFrame.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picFrame.Controls.AddRange(New System.Windows.Forms.Control() {Me._cmdButton_0, Me._cmdButton_1, Me._cmdButton_2, Me._cmdButton_3})
        Me.picFrame.Cursor = System.Windows.Forms.Cursors.Default
        Me.picFrame.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picFrame.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picFrame.Name = "picFrame"
        Me.picFrame.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picFrame.Size = New System.Drawing.Size(97, 260)
        Me.picFrame.TabIndex = 0
        Me.picFrame.TabStop = True
        '
        '_cmdButton_3
        '
        Me._cmdButton_3.BackColor = System.Drawing.SystemColors.Control
        Me._cmdButton_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._cmdButton_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cmdButton_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdButton.AddNewButton(Me._cmdButton_3)
        Me._cmdButton_3.Location = New System.Drawing.Point(0, 192)
        Me._cmdButton_3.Name = "_cmdButton_3"
        Me._cmdButton_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmdButton_3.Size = New System.Drawing.Size(94, 65)
        Me._cmdButton_3.TabIndex = 4
        Me._cmdButton_3.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        '_cmdButton_2
        '
        Me._cmdButton_2.BackColor = System.Drawing.SystemColors.Control
        Me._cmdButton_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._cmdButton_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cmdButton_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdButton.AddNewButton(Me._cmdButton_2)
        Me._cmdButton_2.Location = New System.Drawing.Point(0, 128)
        Me._cmdButton_2.Name = "_cmdButton_2"
        Me._cmdButton_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmdButton_2.Size = New System.Drawing.Size(94, 65)
        Me._cmdButton_2.TabIndex = 3
        Me._cmdButton_2.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        '_cmdButton_1
        '
        Me._cmdButton_1.BackColor = System.Drawing.SystemColors.Control
        Me._cmdButton_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._cmdButton_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cmdButton_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdButton.AddNewButton(Me._cmdButton_1)
        Me._cmdButton_1.Location = New System.Drawing.Point(0, 64)
        Me._cmdButton_1.Name = "_cmdButton_1"
        Me._cmdButton_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmdButton_1.Size = New System.Drawing.Size(94, 65)
        Me._cmdButton_1.TabIndex = 2
        Me._cmdButton_1.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        '_cmdButton_0
        '
        Me._cmdButton_0.BackColor = System.Drawing.SystemColors.Control
        Me._cmdButton_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cmdButton_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cmdButton_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdButton.AddNewButton(Me._cmdButton_0)
        Me._cmdButton_0.Name = "_cmdButton_0"
        Me._cmdButton_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmdButton_0.Size = New System.Drawing.Size(94, 65)
        Me._cmdButton_0.TabIndex = 1
        Me._cmdButton_0.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'BExButtonBar
        '
        Me.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.picFrame})
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "BExButtonBar"
        Me.Size = New System.Drawing.Size(102, 262)
        Me.picFrame.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
