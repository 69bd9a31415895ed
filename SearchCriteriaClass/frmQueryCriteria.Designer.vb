Partial Public Class frmQueryCriteria
    Inherits System.Windows.Forms.Form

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

    Friend WithEvents dgCriteria As NoSortDataGrid
    Friend WithEvents gboButton As System.Windows.Forms.GroupBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lblCriteriaCap As System.Windows.Forms.Label
    Friend WithEvents ttpSearch As System.Windows.Forms.ToolTip
    Friend WithEvents errProvider As System.Windows.Forms.ErrorProvider
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmQueryCriteria))
        Me.dgCriteria = New NoSortDataGrid
        Me.gboButton = New System.Windows.Forms.GroupBox
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.lblCriteriaCap = New System.Windows.Forms.Label
        Me.ttpSearch = New System.Windows.Forms.ToolTip(Me.components)
        Me.errProvider = New System.Windows.Forms.ErrorProvider
        CType(Me.dgCriteria, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gboButton.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgCriteria
        '
        Me.dgCriteria.DataMember = ""
        Me.dgCriteria.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgCriteria.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dgCriteria.Location = New System.Drawing.Point(16, 40)
        Me.dgCriteria.Name = "dgCriteria"
        Me.dgCriteria.Size = New System.Drawing.Size(696, 368)
        Me.dgCriteria.TabIndex = 0
        '
        'gboButton
        '
        Me.gboButton.Controls.Add(Me.btnCancel)
        Me.gboButton.Controls.Add(Me.btnOK)
        Me.gboButton.Location = New System.Drawing.Point(528, 416)
        Me.gboButton.Name = "gboButton"
        Me.gboButton.Size = New System.Drawing.Size(184, 56)
        Me.gboButton.TabIndex = 1
        Me.gboButton.TabStop = False
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.Location = New System.Drawing.Point(96, 16)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 32)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "&Cancel"
        '
        'btnOK
        '
        Me.btnOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.Location = New System.Drawing.Point(8, 16)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(80, 32)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "&Ok"
        '
        'lblCriteriaCap
        '
        Me.lblCriteriaCap.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCriteriaCap.Location = New System.Drawing.Point(8, 8)
        Me.lblCriteriaCap.Name = "lblCriteriaCap"
        Me.lblCriteriaCap.Size = New System.Drawing.Size(256, 24)
        Me.lblCriteriaCap.TabIndex = 2
        Me.lblCriteriaCap.Text = "Searching Criteria"
        '
        'errProvider
        '
        Me.errProvider.ContainerControl = Me
        '
        'frmQueryCriteria
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(730, 479)
        Me.Controls.Add(Me.lblCriteriaCap)
        Me.Controls.Add(Me.gboButton)
        Me.Controls.Add(Me.dgCriteria)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmQueryCriteria"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Searching Query Criteria"
        CType(Me.dgCriteria, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gboButton.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
