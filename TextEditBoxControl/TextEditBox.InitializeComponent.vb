' Builds the control's layout: a text box anchored to all four edges, a "..." button just to its
' right, and a description label, along with a tooltip, an error provider and a file dialog. The
' properties below work on txtEdit's text or on class fields, and the text box is where Int64Value
' and UInt64Value are kept. Setters save any exception in m_objException and then throw it again.
' The numeric getters catch failures and return zero instead.
Imports SearchCriteriaClass
Imports UserDefinedStruct
Imports UserDefineEnum
Imports FillStringPattern
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports SearchFormClass
Imports FontUtility
Imports GeneralUtil
Imports NumberRounding


Partial Public Class TextEditBox
	Inherits System.Windows.Forms.UserControl

#Region " Variable Declaration "
#End Region


	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Me.txtEdit = New System.Windows.Forms.TextBox
		Me.btnSearch = New TextEditBoxControl.ArrowKeyButton
		Me.lblDesc = New System.Windows.Forms.Label
		Me.ttpTextEditBox = New System.Windows.Forms.ToolTip(Me.components)
		Me.errPTextEditBox = New System.Windows.Forms.ErrorProvider
		Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog
		Me.SuspendLayout()
		'
		'txtEdit
		'
		Me.txtEdit.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
			Or System.Windows.Forms.AnchorStyles.Left) _
			Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.txtEdit.Location = New System.Drawing.Point(0, 0)
		Me.txtEdit.Name = "txtEdit"
		Me.txtEdit.Size = New System.Drawing.Size(96, 20)
		Me.txtEdit.TabIndex = 0
		Me.txtEdit.Text = ""
		'
		'btnSearch
		'
		Me.btnSearch.Location = New System.Drawing.Point(96, 0)
		Me.btnSearch.Name = "btnSearch"
		Me.btnSearch.Size = New System.Drawing.Size(24, 20)
		Me.btnSearch.TabIndex = 1
		Me.btnSearch.Text = "..."
		'
		'lblDesc
		'
		Me.lblDesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblDesc.Location = New System.Drawing.Point(160, 0)
		Me.lblDesc.Name = "lblDesc"
		Me.lblDesc.Size = New System.Drawing.Size(176, 16)
		Me.lblDesc.TabIndex = 2
		Me.lblDesc.UseMnemonic = False
		'
		'errPTextEditBox
		'
		Me.errPTextEditBox.ContainerControl = Me
		'
		'TextEditBox
		'
		Me.Controls.Add(Me.lblDesc)
		Me.Controls.Add(Me.btnSearch)
		Me.Controls.Add(Me.txtEdit)
		Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Name = m_cstrControlName
		Me.Size = New System.Drawing.Size(344, 24)
		Me.ResumeLayout(False)

	End Sub

#Region "Brush Criteria for search Column"

	<Description("Not enable back brush for input criteria column in search critera form"), _
	Category("Control Input / Output Section"), _
	Browsable(False)> _
	Public Property CriteraSrhInputColUnableBackBrush() As Brush
		Get
			Return m_brhCriteriaInputColumnUnable
		End Get
		Set(ByVal Value As Brush)
			Try
				m_brhCriteriaInputColumnUnable = Value
			Catch excp As Exception
				' Saves the failure in m_objException so it can still be read after the rethrow.
				m_objException = excp
				Throw excp
			End Try
		End Set
	End Property

	<Description("Not enable back brush for field name column in search critera form"), _
	Category("Control Input / Output Section"), _
	Browsable(False)> _
	Public Property CriteraSrhFieldColUnableBackBrush() As Brush
		Get
			Return m_brhCriteriaFieldColumnUnable
		End Get
		Set(ByVal Value As Brush)
			Try
				m_brhCriteriaFieldColumnUnable = Value
			Catch excp As Exception
				m_objException = excp
				Throw excp
			End Try
		End Set
	End Property

	<Description("Last input validation error message tag"), _
	Category("Control Input / Output Section"), _
	Browsable(False)> _
	Public ReadOnly Property LastValidateErrorMSGTag() As String
		Get
			Return m_strLastValidateErrorMSGTag
		End Get
	End Property
	<Description("Last input validation error message"), _
	Category("Control Input / Output Section"), _
	Browsable(False)> _
	Public ReadOnly Property LastValidateErrorMSG() As String
		Get
			Return m_strLastValidateErrorMSG
		End Get
	End Property

	<Description("Filename List Value"), Browsable(True), Category("Control Input / Output Section")> _
	Public Property FileNameList() As StringArrayList.StringList
		Get
			Try
				' Each read rebuilds the list through BuildUpFileList and caches the result in
				' m_strDialogFileNames, so a read does not just return the last list that was set.
				m_strDialogFileNames = BuildUpFileList()
				Return m_strDialogFileNames
			Catch excp As Exception
				m_objException = excp
				Throw excp
			End Try
		End Get
		Set(ByVal Value As StringArrayList.StringList)
			Try
				' An empty list only clears the text box and leaves m_strDialogFileNames
				' unchanged. A Nothing list fails on Count, is saved in m_objException and is
				' thrown again.
				If Value.Count > 0 Then
					m_strDialogFileNames = Value
					ShowOutToTextBox()
				Else
					Me.txtEdit.Text = String.Empty
				End If
			Catch excp As Exception
				m_objException = excp
				Throw excp
			End Try
		End Set
	End Property

	<Description("UInt64 Value"), Browsable(True), Category("Control Input / Output Section")> _
	Public Property UInt64Value() As System.UInt64
		Get
			Try
				If Not txtEdit.Text.Equals(String.Empty) Then
					' IsNumeric also accepts text such as "-5" or "1.5". Convert.ToUInt64 throws
					' on both, and the Catch turns that into 0.
					If IsNumeric(txtEdit.Text) Then
						Return Convert.ToUInt64(txtEdit.Text)
					Else
						Return UInt64.Parse("0")
					End If
				Else
					Return UInt64.Parse("0")
				End If
			Catch excep As Exception
				Return UInt64.Parse("0")
			End Try
		End Get
		Set(ByVal Value As System.UInt64)
			Try
				txtEdit.Text = Value.ToString
			Catch excp As Exception
				m_objException = excp
				Throw excp
			End Try
		End Set
	End Property

	<Description("Int64 Value"), Browsable(True), Category("Control Input / Output Section")> _
	Public Property Int64Value() As System.Int64
		Get
			Try
				If Not txtEdit.Text.Equals(String.Empty) Then
					If IsNumeric(txtEdit.Text) Then
						' Text that passes IsNumeric but cannot convert, such as "2.5" or
						' "99999999999999999999", throws here and reads as 0.
						Return Convert.ToInt64(txtEdit.Text)
					Else
						Return 0
					End If
				Else
					Return 0
				End If
			Catch excep As Exception
				Return 0
			End Try
		End Get
		Set(ByVal Value As System.Int64)
			Try
				' Replaces whatever the user typed. The getter parses this text back, so setting
				' 42 and then reading gives 42.
				txtEdit.Text = Value.ToString
			Catch excp As Exception
				m_objException = excp
				Throw excp
			End Try
		End Set
	End Property

#End Region

End Class
