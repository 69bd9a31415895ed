' Gives the designer one flat set of properties that read and write the settings of three child
' controls: the label lblDesc, the button btnSearch and the text box txtEdit. Each getter reads
' the child's own property directly, so the child stays the only place the value is kept. Each
' setter first saves the child's current value and assigns the new one inside a Try. If that
' throws, it puts the saved value back and discards the exception, so the caller never sees the
' error. Two setters do more than forward a value. TextBoxReadOnly also switches
' btnSearch.Enabled, so the order in which it and the button properties are set matters.
' SearchButtonImage stores the image returned by ScaleImage, not the image it was given.
Imports System.ComponentModel

Partial Public Class TextEditBox
    Inherits System.Windows.Forms.UserControl


#Region " Windows Form Designer generated code "

#End Region

#Region " Properties "

    ''' <summary>
    ''' Every property here carries Category "Control Setting", so the property grid groups them all
    ''' under that heading. The Description text appears under the grid when the property is
    ''' selected.
    ''' </summary>
    <Category("Control Setting"), Description("Flat style of the label")> _
   Public Property LabelFlatStyle() As FlatStyle
        Get
            Return lblDesc.FlatStyle
        End Get
        Set(ByVal Value As FlatStyle)
            ' The old value has to be captured before the assignment so the Catch block has
            ' something to restore. The exception itself is dropped, so a rejected value leaves
            ' the label exactly as it was.
            Dim oldval As FlatStyle = lblDesc.FlatStyle
            Try
                lblDesc.FlatStyle() = Value
            Catch e As Exception
                lblDesc.FlatStyle() = oldval
            End Try
        End Set
    End Property

    ''' <summary>
    ''' The label keeps its own cursor, separate from SearchButtonCursor and from the cursor of the
    ''' whole control.
    ''' </summary>
    <Category("Control Setting"), Description("Label cursor")> _
  Public Property LabelCursor() As Cursor
        Get
            Return lblDesc.Cursor
        End Get
        Set(ByVal Value As Cursor)
            Dim oldval As Cursor = lblDesc.Cursor
            Try
                lblDesc.Cursor() = Value
            Catch e As Exception
                lblDesc.Cursor() = oldval
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Only the border around lblDesc changes. The text box and the button keep their own borders.
    ''' </summary>
    <CategoryAttribute("Control Setting"), DescriptionAttribute("Border style of the label")> _
          Public Property LabelBorderStyle() As BorderStyle
        Get
            Return lblDesc.BorderStyle
        End Get
        Set(ByVal Value As BorderStyle)
            Dim oldval As BorderStyle = lblDesc.BorderStyle
            Try
                lblDesc.BorderStyle() = Value
            Catch e As Exception
                lblDesc.BorderStyle = oldval
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Only the label background changes. SearchButtonBackColor is a separate setting and this
    ''' setter leaves it untouched.
    ''' </summary>
    <CategoryAttribute("Control Setting"), DescriptionAttribute("Label background color")> _
          Public Property LabelBackColor() As Color
        Get
            Return lblDesc.BackColor
        End Get
        Set(ByVal Value As Color)
            Dim oldval As Color = lblDesc.BackColor
            Try
                lblDesc.BackColor() = Value
            Catch e As Exception
                lblDesc.BackColor() = oldval
            End Try
        End Set
    End Property

    ''' <summary>
    ''' TextBoxReadOnly changes btnSearch.Enabled only while this is True. If the button is hidden
    ''' when ReadOnly is toggled, its Enabled state stays as it was.
    ''' </summary>
    <CategoryAttribute("Control Setting"), DescriptionAttribute("Search button whether visible")> _
          Public Property SearchButtonVisible() As Boolean
        Get
            Return btnSearch.Visible
        End Get
        Set(ByVal Value As Boolean)
            Dim oldval As Boolean = btnSearch.Visible()
            Try
                btnSearch.Visible() = Value
            Catch e As Exception
                btnSearch.Visible() = oldval
            End Try
        End Set
    End Property

    ''' <summary>
    ''' TextBoxReadOnly overwrites this flag whenever the button is visible. To end up with a
    ''' particular value, set this property after TextBoxReadOnly.
    ''' </summary>
    <Category("Control Setting"), Description("Search button whether enable")> _
 Public Property SearchButtonEnabled() As Boolean
        Get
            Return btnSearch.Enabled
        End Get
        Set(ByVal Value As Boolean)
            Dim oldval As Boolean = btnSearch.Enabled()
            Try
                btnSearch.Enabled() = Value
            Catch e As Exception
                btnSearch.Enabled() = oldval
            End Try
        End Set
    End Property


    ''' <summary>
    ''' Places the caption inside the button's area using ContentAlignment's nine positions. The
    ''' text box uses the three-valued HorizontalAlignment instead.
    ''' </summary>
    <Category("Control Setting"), Description("Search button text alignment")> _
      Public Property SearchButtonTextAlign() As ContentAlignment
        Get
            Return btnSearch.TextAlign
        End Get
        Set(ByVal Value As ContentAlignment)
            Dim oldval As ContentAlignment = btnSearch.TextAlign
            Try
                btnSearch.TextAlign() = Value
            Catch e As Exception
                btnSearch.TextAlign() = oldval
            End Try
        End Set
    End Property


    ''' <summary>
    ''' The caption is stored on btnSearch itself, so reading it back returns whatever the button
    ''' currently holds.
    ''' </summary>
    <CategoryAttribute("Control Setting"), DescriptionAttribute("Search button text content")> _
        Public Property SearchButtonText() As String
        Get
            Return btnSearch.Text
        End Get
        Set(ByVal Value As String)
            Dim oldval As String = btnSearch.Text
            Try
                btnSearch.Text() = Value
            Catch e As Exception
                btnSearch.Text() = oldval
            End Try
        End Set
    End Property


    ''' <summary>
    ''' Affects only the button. The text box direction is set separately through
    ''' TextBoxRightToLeft.
    ''' </summary>
    <Category("Control Setting"), Description("Search button text is from right to left")> _
      Public Property SearchButtonRightToLeft() As RightToLeft
        Get
            Return btnSearch.RightToLeft
        End Get
        Set(ByVal Value As RightToLeft)
            Dim oldval As RightToLeft = btnSearch.RightToLeft
            Try
                btnSearch.RightToLeft() = Value
            Catch e As Exception
                btnSearch.RightToLeft() = oldval
            End Try
        End Set
    End Property

    ''' <summary>
    ''' SearchButtonImageIndex picks its picture from the list assigned here. Changing the list
    ''' changes what that index shows.
    ''' </summary>
    <CategoryAttribute("Control Setting"), DescriptionAttribute("Search button image list")> _
        Public Property SearchButtonImageList() As ImageList
        Get
            Return btnSearch.ImageList
        End Get
        Set(ByVal Value As ImageList)
            Dim oldval As ImageList = btnSearch.ImageList
            Try
                ' A non-empty list is attached as given. Nothing clears the button's list, so the
                ' image index no longer refers to any picture.
                If Not Value Is Nothing Then
                    btnSearch.ImageList() = Value
                Else
                    btnSearch.ImageList() = Nothing
                End If
            Catch e As Exception
                btnSearch.ImageList() = oldval
            End Try
        End Set
    End Property


    ''' <summary>
    ''' The index is resolved against SearchButtonImageList. A value below -1 makes the button
    ''' throw, and the Catch then restores the previous index. For example, setting -5 while the
    ''' index is 2 leaves it at 2.
    ''' </summary>
    <Category("Control Setting"), Description("Search button image index")> _
      Public Property SearchButtonImageIndex() As Integer
        Get
            Return btnSearch.ImageIndex
        End Get
        Set(ByVal Value As Integer)
            ' The index is saved first so a rejected value can be reverted.
            Dim oldval As Integer = btnSearch.ImageIndex
            Try
                btnSearch.ImageIndex() = Value
            Catch e As Exception
                btnSearch.ImageIndex() = oldval
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Positions the picture within the button's area, independently of SearchButtonTextAlign.
    ''' </summary>
    <CategoryAttribute("Control Setting"), DescriptionAttribute("Search button image alignment")> _
            Public Property SearchButtonImageAlign() As ContentAlignment
        Get
            Return btnSearch.ImageAlign
        End Get
        Set(ByVal Value As ContentAlignment)
            Dim oldval As ContentAlignment = btnSearch.ImageAlign
            Try
                btnSearch.ImageAlign() = Value
            Catch e As Exception
                btnSearch.ImageAlign() = oldval
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Browsable exposes the property in the grid, and EditorAttribute attaches the ImageEditor as
    ''' its editing UI.
    ''' </summary>
    <Browsable(True), CategoryAttribute("Control Setting"), DescriptionAttribute("Search button image content"), _
     EditorAttribute(GetType(System.Drawing.Design.ImageEditor), GetType(System.Drawing.Design.UITypeEditor))> _
            Public Property SearchButtonImage() As Image
        Get
            Return btnSearch.Image
        End Get
        Set(ByVal Value As Image)
            ' This is the button's current image, which may already be a scaled copy from an
            ' earlier assignment.
            Dim oldval As Image = btnSearch.Image

            Try
                If Not Value Is Nothing Then
                    ' The stored image is the result of ScaleImage, given the button's size at the
                    ' moment of assignment. Resizing the button later does not run ScaleImage
                    ' again. The getter returns this result, not the object that was passed in.
                    btnSearch.Image() = ScaleImage(Value, btnSearch.Size())

                    ' Invalidate marks the control for repainting, and Update then processes that
                    ' paint at once, so the new image appears before the setter returns.
                    Me.Invalidate()
                    Me.Update()

                Else
                    ' Assigning Nothing removes the picture and skips ScaleImage, which only runs
                    ' for a non-empty value.
                    btnSearch.Image() = Nothing
                End If
            Catch e As Exception
                btnSearch.Image() = oldval
            End Try
        End Set
    End Property


    ''' <summary>
    ''' Colours the button caption only. LabelBackColor and SearchButtonBackColor are separate
    ''' settings.
    ''' </summary>
    <Category("Control Setting"), Description("Search button foreground color")> _
    Public Property SearchButtonForeColor() As Color
        Get
            Return btnSearch.ForeColor
        End Get
        Set(ByVal Value As Color)
            Dim oldval As Color = btnSearch.ForeColor
            Try
                btnSearch.ForeColor() = Value
            Catch e As Exception
                btnSearch.ForeColor() = oldval
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Sets the button's own font, leaving TextBoxFont and the label unchanged.
    ''' </summary>
    <Category("Control Setting"), Description("Search button font")> _
       Public Property SearchButtonFont() As Font
        Get
            Return btnSearch.Font
        End Get
        Set(ByVal Value As Font)
            Dim oldval As Font = btnSearch.Font
            Try
                btnSearch.Font() = Value
            Catch e As Exception
                btnSearch.Font() = oldval
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Applies to btnSearch. The label's style is set separately through LabelFlatStyle.
    ''' </summary>
    <Category("Control Setting"), Description("Flat style of the search button")> _
          Public Property SearchButtonFlatStyle() As FlatStyle
        Get
            Return btnSearch.FlatStyle
        End Get
        Set(ByVal Value As FlatStyle)
            Dim oldval As FlatStyle = btnSearch.FlatStyle
            Try
                btnSearch.FlatStyle() = Value
            Catch e As Exception
                btnSearch.FlatStyle() = oldval
            End Try
        End Set
    End Property


    ''' <summary>
    ''' The cursor shown over the button, separate from the label cursor.
    ''' </summary>
    <Category("Control Setting"), Description("Search button cursor")> _
            Public Property SearchButtonCursor() As Cursor
        Get
            Return btnSearch.Cursor
        End Get
        Set(ByVal Value As Cursor)
            Dim oldval As Cursor = btnSearch.Cursor
            Try
                btnSearch.Cursor() = Value
            Catch e As Exception
                btnSearch.Cursor() = oldval
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Unlike SearchButtonImage, the background image is assigned exactly as given, with no call to
    ''' ScaleImage.
    ''' </summary>
    <CategoryAttribute("Control Setting"), DescriptionAttribute("Search button background image")> _
    Public Property SearchButtonBackgoundImage() As Image
        Get
            Return btnSearch.BackgroundImage
        End Get
        Set(ByVal Value As Image)
            Dim oldval As Image = btnSearch.BackgroundImage
            Try
                If Not Value Is Nothing Then
                    btnSearch.BackgroundImage() = Value
                    ' The immediate repaint runs only when an image is supplied. Clearing it with
                    ' Nothing leaves repainting to the button.
                    Me.Invalidate()
                    Me.Update()
                Else
                    btnSearch.BackgroundImage() = Nothing
                End If
            Catch e As Exception
                btnSearch.BackgroundImage() = oldval
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Fills the button background behind any background image or caption.
    ''' </summary>
    <CategoryAttribute("Control Setting"), DescriptionAttribute("Search button background color")> _
          Public Property SearchButtonBackColor() As Color
        Get
            Return btnSearch.BackColor
        End Get
        Set(ByVal Value As Color)
            Dim oldval As Color = btnSearch.BackColor
            Try
                btnSearch.BackColor() = Value
            Catch e As Exception
                btnSearch.BackColor() = oldval
            End Try
        End Set
    End Property

    ''' <summary>
    ''' In a Windows Forms TextBox, scroll bars are drawn only while Multiline is true, so this
    ''' setting has no visible effect until TextBoxMultiLine is turned on.
    ''' </summary>
    <Category("Control Setting"), Description("Scrollbar for Textbox")> _
        Public Property TextBoxScrollBars() As ScrollBars
        Get
            Return txtEdit.ScrollBars
        End Get
        Set(ByVal Value As ScrollBars)
            Dim oldval As ScrollBars = txtEdit.ScrollBars
            Try
                txtEdit.ScrollBars() = Value
            Catch e As Exception
                txtEdit.ScrollBars() = oldval
            End Try
        End Set
    End Property

    ''' <summary>
    ''' TextBox.Lines is built from the current text each time it is read. Changing an element of
    ''' the returned array does not change the text box; assign a whole new array to replace the
    ''' content.
    ''' </summary>
    <Description("Textbox draw lines"), Category("Control Setting")> _
       Public Property TextBoxLines() As String()
        Get
            Return txtEdit.Lines
        End Get
        Set(ByVal Value As String())
            ' This snapshot of the whole text, split into lines, is what gets written back if the
            ' assignment fails.
            Dim oldval() As String = txtEdit.Lines()
            Try
                txtEdit.Lines() = Value
            Catch e As Exception
                txtEdit.Lines() = oldval
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Affects only the text box. The button direction is set through SearchButtonRightToLeft.
    ''' </summary>
    <Category("Control Setting"), Description("Textbox content whether is from right to left")> _
  Public Property TextBoxRightToLeft() As RightToLeft
        Get
            Return txtEdit.RightToLeft
        End Get
        Set(ByVal Value As RightToLeft)
            Dim oldval As RightToLeft = txtEdit.RightToLeft
            Try
                txtEdit.RightToLeft = Value
            Catch e As Exception
                txtEdit.RightToLeft = oldval
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Also keeps the search button's Enabled state in step: a read-only text box disables a
    ''' visible button, and an editable one enables it.
    ''' </summary>
    <Category("Control Setting"), Description("Textbox whether is readonly")> _
     Public Property TextBoxReadOnly() As Boolean
        Get
            Return txtEdit.ReadOnly
        End Get
        Set(ByVal Value As Boolean)
            Dim oldval As Boolean = txtEdit.ReadOnly
            Try
                txtEdit.ReadOnly = Value
                ' The branch tests the value actually held by txtEdit after the assignment, not
                ' the incoming Value.
                If txtEdit.ReadOnly = True Then
                    ' A hidden button is left alone, so its Enabled state can differ from the text
                    ' box after it is shown again.
                    If btnSearch.Visible = True Then
                        btnSearch.Enabled = False
                    End If
                Else
                    If btnSearch.Visible = True Then
                        btnSearch.Enabled = True
                    End If
                End If
            Catch e As Exception
                ' Only the text box flag is restored here. btnSearch.Enabled keeps whatever the
                ' Try block had already set.
                txtEdit.ReadOnly = oldval
            End Try
        End Set
    End Property


    ''' <summary>
    ''' Wrapping matters only when the text box shows more than one line, which depends on
    ''' TextBoxMultiLine.
    ''' </summary>
    <Category("Control Setting"), Description("Textbox whether allows word wrap")> _
     Public Property TextBoxWordWrap() As Boolean
        Get
            Return txtEdit.WordWrap
        End Get
        Set(ByVal Value As Boolean)

            Dim oldval As Boolean = txtEdit.WordWrap()
            Try
                txtEdit.WordWrap() = Value
            Catch e As Exception
                txtEdit.WordWrap() = oldval
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Each typed character is displayed as this character while the text itself stays unchanged,
    ''' so TextBoxText still returns the real input.
    ''' </summary>
    <Category("Control Setting"), Description("Password Char for the Textbox")> _
           Public Property TextBoxPasswordChar() As Char
        Get
            Return txtEdit.PasswordChar
        End Get
        Set(ByVal Value As Char)

            Dim oldval As Char = txtEdit.PasswordChar()
            Try
                txtEdit.PasswordChar() = Value
            Catch e As Exception
                txtEdit.PasswordChar() = oldval
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Upper or Lower makes the text box convert characters to that case as they are entered.
    ''' Normal leaves them as typed.
    ''' </summary>
    <Category("Control Setting"), Description("Textbox character casing setting")> _
      Public Property TextBoxCharacterCasing() As CharacterCasing
        Get
            Return txtEdit.CharacterCasing
        End Get
        Set(ByVal Value As CharacterCasing)

            Dim oldval As CharacterCasing = txtEdit.CharacterCasing
            Try
                txtEdit.CharacterCasing = Value
            Catch e As Exception
                txtEdit.CharacterCasing = oldval
            End Try
        End Set
    End Property


    ''' <summary>
    ''' DefaultValue(False) only tells the designer when to write the property into code. It does
    ''' not set the starting value, which comes from txtEdit.
    ''' </summary>
    <Category("Control Setting"), Description("Textbox whether allows accepting Return"), _
  DefaultValue(False)> _
    Public Property TextBoxAcceptReturn() As Boolean
        Get
            Return txtEdit.AcceptsReturn
        End Get
        Set(ByVal Value As Boolean)

            Dim oldval As Boolean = txtEdit.AcceptsReturn()
            Try
                txtEdit.AcceptsReturn() = Value
            Catch e As Exception
                txtEdit.AcceptsReturn() = oldval
            End Try
        End Set
    End Property

    ''' <summary>
    ''' With DefaultValue(True), the designer writes this property only when it has been set to
    ''' False.
    ''' </summary>
    <Description("Textbox whether is visible"), Category("Control Setting"), _
DefaultValue(True)> _
    Public Property TextBoxVisible() As Boolean
        Get
            Return txtEdit.Visible
        End Get
        Set(ByVal Value As Boolean)
            Dim oldval As Boolean = txtEdit.Visible()
            Try
                txtEdit.Visible() = Value
            Catch e As Exception
                txtEdit.Visible() = oldval
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Uses HorizontalAlignment (left, right or centre), since a text box aligns along one axis
    ''' only.
    ''' </summary>
    <Description("Textbox text alignment"), Category("Control Setting")> _
    Public Property TextBoxTextAlign() As HorizontalAlignment
        Get
            Return txtEdit.TextAlign
        End Get
        Set(ByVal Value As HorizontalAlignment)
            Dim oldval As HorizontalAlignment = txtEdit.TextAlign()
            Try
                txtEdit.TextAlign() = Value
            Catch e As Exception
                txtEdit.TextAlign() = oldval
            End Try
        End Set
    End Property

    ''' <summary>
    ''' There is no setter, so the grid shows this as read-only. The value is the length of the
    ''' current text, for example 5 for "hello".
    ''' </summary>
    <Category("Control Setting"), Description("Textbox text length (readonly)")> _
   Public ReadOnly Property TextBoxTextLength() As Integer
        Get
            Return txtEdit.TextLength
        End Get
    End Property

    ''' <summary>
    ''' An empty-string default means the designer writes the text only when it is non-empty.
    ''' </summary>
    <DefaultValue(""), Category("Control Setting"), Description("Textbox text content")> _
    Public Property TextBoxText() As String
        Get
            Return txtEdit.Text
        End Get
        Set(ByVal Value As String)

            Dim oldval As String = txtEdit.Text()
            Try
                txtEdit.Text() = Value
            Catch e As Exception
                txtEdit.Text() = oldval
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Holds any object on the inner text box, separate from the Tag of the control itself.
    ''' </summary>
    <DefaultValue(""), Category("Control Setting"), Description("Textbox tag")> _
    Public Property TextBoxTag() As Object
        Get
            Return txtEdit.Tag
        End Get
        Set(ByVal Value As Object)

            Dim oldval As Object = txtEdit.Tag()
            Try
                txtEdit.Tag() = Value
            Catch e As Exception
                txtEdit.Tag() = oldval
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Turning this on lets the text box show several lines, which ScrollBars, WordWrap and
    ''' AcceptsReturn need in order to have visible effect.
    ''' </summary>
    <Category("Control Setting"), Description("Textbox whether allows multiline"), _
      DefaultValue(False)> _
        Public Property TextBoxMultiLine() As Boolean
        Get
            Return txtEdit.Multiline
        End Get
        Set(ByVal Value As Boolean)


            Dim oldval As Boolean = txtEdit.Multiline
            Try
                txtEdit.Multiline() = Value
            Catch e As Exception
                txtEdit.Multiline() = oldval
            End Try
        End Set
    End Property

    ''' <summary>
    ''' 32767 matches the TextBox default. A negative value makes the text box throw, and the Catch
    ''' restores the old limit. For example, setting -1 while the limit is 32767 leaves it at 32767.
    ''' </summary>
    <DefaultValue(32767), Category("Control Setting"), Description("Maximum length of the textbox content")> _
    Public Property TextBoxMAXLength() As Integer
        Get
            Return txtEdit.MaxLength
        End Get
        Set(ByVal Value As Integer)


            Dim oldval As Integer = txtEdit.MaxLength
            Try
                txtEdit.MaxLength() = Value
            Catch e As Exception
                txtEdit.MaxLength() = oldval
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Controls the input method editor state when txtEdit has focus.
    ''' </summary>
    <Description("IME mode for textbox input"), Category("Control Setting")> _
          Public Property TextBoxIMEMode() As ImeMode
        Get
            Return txtEdit.ImeMode
        End Get
        Set(ByVal Value As ImeMode)


            Dim oldval As ImeMode = txtEdit.ImeMode
            Try
                txtEdit.ImeMode() = Value
            Catch e As Exception
                txtEdit.ImeMode() = oldval
            End Try
        End Set
    End Property

    ''' <summary>
    ''' When False, selected text stays highlighted even after the text box loses focus.
    ''' </summary>
    <CategoryAttribute("Control Setting"), DescriptionAttribute("Textbox whether hide selection")> _
        Public Property TextBoxHideSelection() As Boolean
        Get
            Return txtEdit.HideSelection
        End Get
        Set(ByVal Value As Boolean)

            Dim oldval As Boolean = txtEdit.HideSelection
            Try
                txtEdit.HideSelection() = Value
            Catch e As Exception
                txtEdit.HideSelection() = oldval
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Sets the text box font only. SearchButtonFont is kept separately on the button.
    ''' </summary>
    <CategoryAttribute("Control Setting"), DescriptionAttribute("Textbox font")> _
    Public Property TextBoxFont() As Font
        Get
            Return txtEdit.Font
        End Get
        Set(ByVal Value As Font)
            Dim oldval As Font = txtEdit.Font()
            Try
                txtEdit.Font() = Value
            Catch e As Exception
                txtEdit.Font() = oldval
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Unlike TextBoxReadOnly, disabling the text box here does not change btnSearch, so the search
    ''' button stays usable unless it is switched off separately.
    ''' </summary>
    <DefaultValue(True), Description("Textbox whether enable"), Category("Control Setting")> _
    Public Property TextBoxEnabled() As Boolean

        Get
            Return txtEdit.Enabled
        End Get
        Set(ByVal Value As Boolean)

            Dim oldval As Boolean = txtEdit.Enabled
            Try
                txtEdit.Enabled() = Value
            Catch e As Exception
                txtEdit.Enabled() = oldval
            End Try
        End Set
    End Property

#End Region


End Class
