Partial Class frmSearch

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents dgSearch As DataGridSelectSingleRow
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lblSearch As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents ttpSearch As System.Windows.Forms.ToolTip
    Friend WithEvents txtSearch As UpDnEnterTextBox
    Friend WithEvents gboButton As System.Windows.Forms.GroupBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.lblSearch = New System.Windows.Forms.Label()
        Me.txtSearch = New UpDnEnterTextBox()
        Me.dgSearch = New DataGridSelectSingleRow()
        Me.gboButton = New System.Windows.Forms.GroupBox()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.ttpSearch = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.dgSearch, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gboButton.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblSearch
        '
        Me.lblSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSearch.Location = New System.Drawing.Point(8, 8)
        Me.lblSearch.Name = "lblSearch"
        Me.lblSearch.Size = New System.Drawing.Size(480, 21)
        Me.lblSearch.TabIndex = 0
        '
        'txtSearch
        '
        Me.txtSearch.Location = New System.Drawing.Point(8, 32)
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.Size = New System.Drawing.Size(352, 20)
        Me.txtSearch.TabIndex = 0
        Me.txtSearch.Text = ""
        '
        'dgSearch
        '
        Me.dgSearch.DataMember = ""
        Me.dgSearch.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dgSearch.Location = New System.Drawing.Point(8, 64)
        Me.dgSearch.Name = "dgSearch"
        Me.dgSearch.Size = New System.Drawing.Size(672, 384)
        Me.dgSearch.TabIndex = 1
        '
        'gboButton
        '
        Me.gboButton.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
        Me.gboButton.Controls.Add(Me.btnCancel)
        Me.gboButton.Controls.Add(Me.btnOK)
        Me.gboButton.Location = New System.Drawing.Point(480, 458)
        Me.gboButton.Name = "gboButton"
        Me.gboButton.Size = New System.Drawing.Size(200, 48)
        Me.gboButton.TabIndex = 2
        Me.gboButton.TabStop = False
        '
        'btnCancel
        '
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(104, 14)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(88, 28)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "&Cancel"
        '
        'btnOK
        '
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(8, 14)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(88, 28)
        Me.btnOK.TabIndex = 3
        Me.btnOK.Text = "&OK"
        '
        'frmSearch
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(688, 518)
        Me.ControlBox = False
        Me.Controls.Add(Me.gboButton)
        Me.Controls.Add(Me.dgSearch)
        Me.Controls.Add(Me.txtSearch)
        Me.Controls.Add(Me.lblSearch)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmSearch"
        Me.ShowInTaskbar = False
        CType(Me.dgSearch, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gboButton.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
