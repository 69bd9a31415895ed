''' <summary>
''' Edits cells through a KeyTrapTextBox laid over the cell, while the column's own TextBox is
''' hidden.
''' </summary>
<Serializable()> Public Class DataGridKeyTrapTextBoxColumn
    Inherits System.Windows.Forms.DataGridTextBoxColumn

    Private _keyTrapTextBox As KeyTrapTextBox
    Private _source As CurrencyManager
    Private _rowNum As Integer
    Private _isEditing As Boolean

    Public Property KeyTrapTextBox() As KeyTrapTextBox
        Get
            Return _keyTrapTextBox
        End Get
        Set(ByVal value As KeyTrapTextBox)
            Try
                _keyTrapTextBox = value
            Catch ex As Exception


                Throw ex


            End Try

        End Set
    End Property

    Public Sub New()
        ' InitialVar sets the box to Nothing, so it must run before the box is created.
        InitialVar()
        ' One box per column, reused for every row edited.
        _keyTrapTextBox = New KeyTrapTextBox
        _keyTrapTextBox.BorderStyle = Windows.Forms.BorderStyle.None
        ' Leaving hides the box and repaints, so the cell shows its value again.
        AddHandler _keyTrapTextBox.Leave, AddressOf LeaveKeyTrapTextBox
        ' A change of the text marks the cell as edited, so that Commit writes it.
        AddHandler _keyTrapTextBox.TextChanged, AddressOf KeyTrapTextBoxTextChanged
    End Sub

    Private Sub KeyTrapTextBoxTextChanged(ByVal sender As Object, ByVal e As EventArgs)
        _isEditing = True
    End Sub

    ' On leave:
    Private Sub LeaveKeyTrapTextBox(ByVal sender As Object, ByVal e As EventArgs)
        _keyTrapTextBox.Hide()
        Invalidate()
    End Sub

    Protected Overrides Function Commit(ByVal dataSource As CurrencyManager, ByVal rowNum As Integer) As Boolean
        ' The flag is cleared before writing, so a repeated Commit for the same edit writes
        ' nothing. True is always returned.
        If _isEditing Then
            _isEditing = False
            SetColumnValueAtRow(dataSource, rowNum, _keyTrapTextBox.Text)
        End If
        Return True

    End Function

    Protected Overrides Sub Edit(ByVal source As System.Windows.Forms.CurrencyManager, ByVal rowNum As Integer, _
       ByVal bounds As System.Drawing.Rectangle, ByVal [readOnly] As Boolean, ByVal instantText As String, ByVal cellIsVisible As Boolean)

        Try
            ' A row picked from outside the grid, by typing in the search box, is not edited:
            ' the base Edit would take the focus, and with it the typing.
            If Not Me.DataGridTableStyle.DataGrid.ContainsFocus Then Exit Sub

            ' The base Edit places the column's TextBox, whose bounds, text and style are copied
            ' below.
            If cellIsVisible = True Then
                MyBase.Edit(source, rowNum, bounds, [readOnly], instantText, cellIsVisible)
            End If


            Dim cnt As Integer = source.Count


            ' bounds are the bounds of the table cell
            ' Text is the text that was clicked to get the edit (optional)
            ' Visible determines if the cell is visible

            _rowNum = rowNum
            _source = source


            ' Same parent as the column's TextBox, so the copied location uses the same
            ' coordinates.
            _keyTrapTextBox.Parent = Me.TextBox.Parent
            _keyTrapTextBox.Location = Me.TextBox.Location
            _keyTrapTextBox.Size = New Size(Me.TextBox.Size.Width, Me.TextBox.Size.Height)
            _keyTrapTextBox.Left = Me.TextBox.Left
            _keyTrapTextBox.Top = Me.TextBox.Top
            _keyTrapTextBox.Height = Me.TextBox.Height
            _keyTrapTextBox.Width = Me.TextBox.Width
            _keyTrapTextBox.Text = Me.TextBox.Text
            ' Copying the cell's own text is no edit.
            _isEditing = False
            ' Hidden so only the overlay takes keystrokes.
            Me.TextBox.Visible = False

            _keyTrapTextBox.Font = Me.TextBox.Font
            _keyTrapTextBox.ForeColor = Me.TextBox.ForeColor
            _keyTrapTextBox.BackColor = Me.TextBox.BackColor
            _keyTrapTextBox.BorderStyle = Me.TextBox.BorderStyle
            _keyTrapTextBox.Enabled = Me.TextBox.Enabled
            _keyTrapTextBox.ReadOnly = Me.TextBox.ReadOnly

            If cellIsVisible = True Then
                _keyTrapTextBox.Visible = True
                _keyTrapTextBox.BringToFront()
                _keyTrapTextBox.Focus()

            Else
                _keyTrapTextBox.Visible = False
            End If
            Invalidate()


        Catch

        End Try


    End Sub


    Private Sub InitialVar()

        _keyTrapTextBox = Nothing

        _source = Nothing
        _rowNum = Nothing
        _isEditing = Nothing

    End Sub

End Class
