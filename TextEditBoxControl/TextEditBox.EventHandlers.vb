' Forwards events from the two child controls of the TextEditBox user control, the text box
' txtEdit and the label lblDesc, so a form hosting the composite control can subscribe to them
' without reaching into its children. Each Handles method re-raises one child event under a
' prefixed name and passes the child's own sender and event-args object through unchanged. Every
' raise is wrapped in Try/Catch, so an exception thrown by a subscriber goes to ClassErrorHandle
' with the handler's name instead of escaping into the child control's event dispatch. The
' delegate types declared here give the forwarded events, and the composite control's own search,
' validation and button events, their signatures.
Imports GeneralUtil
Imports FontUtility
Imports LoadLangXMLToDataSet
Imports UserDefinedStruct
Imports SearchFormClass
Imports UserDefineEnum
Imports System.Drawing.Drawing2D
Imports System.Data.SqlClient

Partial Public Class TextEditBox
    Inherits System.Windows.Forms.UserControl

#Region "Event"

#Region "Label Custom Event"

    ''' <summary>
    ''' Delegate signatures for the label events; each one copies the argument type of the matching
    ''' Label event, so UI-cue, drag and mouse data reach the subscriber in the same form the label
    ''' produced it.
    ''' </summary>
    Public Delegate Sub LabelDescriptionBackColorChangedEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub LabelDescriptionBindingContextChangedEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub LabelDescriptionCausesValidationChangedEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    ''' <summary>
    ''' UICuesEventArgs reports which keyboard cues changed, such as focus rectangles or accelerator
    ''' underlines, rather than the plain EventArgs that the neighbouring property-change delegates
    ''' carry.
    ''' </summary>
    Public Delegate Sub LabelDescriptionChangeUICuesEventHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.UICuesEventArgs)
    Public Delegate Sub LabelDescriptionClickEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub LabelDescriptionContextMenuChangedEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub LabelDescriptionDisposedEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub LabelDescriptionDoubleClickEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    ''' <summary>
    ''' Drag delegates take DragEventArgs, except DragLeave, which carries plain EventArgs because
    ''' the drag has already left and there is no data or effect to report.
    ''' </summary>
    Public Delegate Sub LabelDescriptionDragDropEventHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
    Public Delegate Sub LabelDescriptionDragEnterEventHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
    Public Delegate Sub LabelDescriptionDragLeaveEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub LabelDescriptionDragOverEventHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
    Public Delegate Sub LabelDescriptionFontChangedEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub LabelDescriptionForeColorChangedEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub LabelDescriptionLeaveEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub LabelDescriptionLostFocusEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    ''' <summary>
    ''' Mouse delegates take MouseEventArgs, whose coordinates are measured in the client area of
    ''' whichever child raised the event.
    ''' </summary>
    Public Delegate Sub LabelDescriptionMouseDownEventHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    Public Delegate Sub LabelDescriptionMouseEnterEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub LabelDescriptionMouseHoverEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub LabelDescriptionMouseLeaveEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub LabelDescriptionMouseMoveEventHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    Public Delegate Sub LabelDescriptionMouseUpEventHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    Public Delegate Sub LabelDescriptionMouseWheelEventHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    Public Delegate Sub LabelDescriptionRightToLeftChangedEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub LabelDescriptionSystemColorsChangedEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub LabelDescriptionTextAlignChangedEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub LabelDescriptionTextChangedEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)

#End Region

#Region "TextBox Custom Event"

    ''' <summary>
    ''' Delegate signatures for the text box events, including TextBox-specific property changes
    ''' such as AcceptsTab, BorderStyle, HideSelection, Modified, Multiline and ReadOnly that have
    ''' no Label counterpart.
    ''' </summary>
    Public Delegate Sub TexTEditBoxTextDragDropEventHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
    Public Delegate Sub TextEditBoxTextAcceptsTabChangedEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub TextEditBoxTextAutoSizeChangedEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub TextEditBoxTextBackColorChangedEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub TextEditBoxTextBindingContextChangedEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub TextEditBoxTextBorderStyleChangedEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub TextEditBoxTextCausesValidationChangedEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub TextEditBoxTextChangeUICuesEventHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.UICuesEventArgs)
    Public Delegate Sub TextEditBoxTextClickEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub TextEditBoxTextContextMenuChangedEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub TextEditBoxTextDisposedEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub TextEditBoxTextDockChangedEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub TextEditBoxTextDoubleClickEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub TextEditBoxTextDragEnterEventHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
    Public Delegate Sub TextEditBoxTextDragLeaveEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub TextEditBoxTextDragOverEventHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
    Public Delegate Sub TextEditBoxTextFontChangedEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub TextEditBoxTextForeColorChangedEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub TextEditBoxTextGotFocusEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub TextEditBoxTextHideSelectionChangedEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    ''' <summary>
    ''' The keyboard delegates keep distinct argument types: KeyEventArgs for key down and key up,
    ''' and KeyPressEventArgs for the character produced.
    ''' </summary>
    Public Delegate Sub TextEditBoxTextKeyDownEventHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
    Public Delegate Sub TextEditBoxTextKeyPressEventHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
    Public Delegate Sub TextEditBoxTextKeyUpEventHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
    ''' <summary>
    ''' LayoutEventArgs names the affected control and the property whose change triggered the
    ''' layout pass.
    ''' </summary>
    Public Delegate Sub TextEditBoxTextLayoutEventHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.LayoutEventArgs)
    Public Delegate Sub TextEditBoxTextLeaveEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub TextEditBoxTextLostFocusEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub TextEditBoxTextModifiedChangedEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub TextEditBoxTextMouseDownEventHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    Public Delegate Sub TextEditBoxTextMouseEnterEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub TextEditBoxTextMouseHoverEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub TextEditBoxTextMouseLeaveEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub TextEditBoxTextMouseMoveEventHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    Public Delegate Sub TextEditBoxTextMouseUpEventHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    Public Delegate Sub TextEditBoxTextMouseWheelEventHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    Public Delegate Sub TextEditBoxTextMultilineChangedEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub TextEditBoxTextReadOnlyChangedEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub TextEditBoxTextRightToLeftChangedEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub TextEditBoxTextSystemColorsChangedEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub TextEditBoxTextTextAlignChangedEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub TextEditBoxTextTextChangedEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)

#End Region

#Region "TextEditBox Event"

    ''' <summary>
    ''' Delegates for events that belong to the composite control itself rather than to a child; the
    ''' first three take argument types defined in this project instead of a framework type.
    ''' </summary>
    Public Delegate Sub OnSearchCriteriaActiviatedEventHandler(ByVal sender As Object, ByVal e As TextEditBoxEventArgs)
    Public Delegate Sub OnTextEditBoxValidatingErrorEventHandler(ByVal sender As Object, ByVal e As TextEditBoxErrorEventArgs)
    ''' <summary>
    ''' Validating takes TextEditBoxCancelEventArgs while Validated takes plain EventArgs, so a
    ''' subscriber receives a project-specific argument object only in the first of the two.
    ''' </summary>
    Public Delegate Sub TextEditBoxValidatingEventHandler(ByVal sender As Object, ByVal e As TextEditBoxCancelEventArgs)
    Public Delegate Sub TextEditBoxValidatedEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    ''' <summary>
    ''' The button-click delegate uses plain EventArgs, so the sender is the only context a
    ''' subscriber receives about the click.
    ''' </summary>
    Public Delegate Sub TextEditBoxButtonClickedEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)

#End Region

#Region "TextBox"

    ''' <summary>
    ''' Re-raises txtEdit's GotFocus. The sender passed on is the inner text box, not this
    ''' TextEditBox, so a subscriber that compares sender against the composite control will not
    ''' find a match.
    ''' </summary>
    Private Sub txtEdit_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEdit.GotFocus
        ' The Try covers only the RaiseEvent, so anything caught was thrown by a subscriber. After
        ' the catch, control returns to the text box's own event dispatch as usual.
        Try
            RaiseEvent TextEditBoxTextGotFocus(sender, e)
        Catch ex As Exception
            ' The string is this handler's name, so ClassErrorHandle can tell which forwarded
            ' event failed. If the method is renamed, this string has to be changed by hand to
            ' match.
            Me.ClassErrorHandle(ex, "txtEdit_GotFocus")
        End Try
    End Sub

    ''' <summary>
    ''' HideSelectionChanged fires when the text box's HideSelection property flips, which controls
    ''' whether the selection stays highlighted after focus leaves the box.
    ''' </summary>
    Private Sub txtEdit_HideSelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEdit.HideSelectionChanged
        Try
            RaiseEvent TextEditBoxTextHideSelectionChanged(sender, e)
        Catch ex As Exception
            Me.ClassErrorHandle(ex, "txtEdit_HideSelectionChanged")
        End Try
    End Sub

    ''' <summary>
    ''' The same KeyEventArgs instance goes to every subscriber, so any value a subscriber sets on
    ''' it, such as Handled, is what the text box sees once the handlers return.
    ''' </summary>
    Private Sub txtEdit_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtEdit.KeyUp
        Try
            RaiseEvent TextEditBoxTextKeyUp(sender, e)
        Catch ex As Exception
            Me.ClassErrorHandle(ex, "txtEdit_KeyUp")
        End Try
    End Sub

    ''' <summary>
    ''' Layout fires on each layout pass of the text box, for example after a resize or a font
    ''' change. A subscriber that changes the box's size from here causes another pass and another
    ''' forwarded event.
    ''' </summary>
    Private Sub txtEdit_Layout(ByVal sender As Object, ByVal e As System.Windows.Forms.LayoutEventArgs) Handles txtEdit.Layout
        Try
            RaiseEvent TextEditBoxTextLayout(sender, e)
        Catch ex As Exception
            Me.ClassErrorHandle(ex, "txtEdit_Layout")
        End Try
    End Sub

    ''' <summary>
    ''' Leave and LostFocus are forwarded as separate events, so a subscriber to both receives two
    ''' notifications for a single focus change away from the text box.
    ''' </summary>
    Private Sub txtEdit_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEdit.Leave
        Try
            RaiseEvent TextEditBoxTextLeave(sender, e)
        Catch ex As Exception
            Me.ClassErrorHandle(ex, "txtEdit_Leave")
        End Try
    End Sub

    ''' <summary>
    ''' Forwards LostFocus with the text box as sender; the composite control's own focus events are
    ''' not routed through here.
    ''' </summary>
    Private Sub txtEdit_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEdit.LostFocus
        Try
            RaiseEvent TextEditBoxTextLostFocus(sender, e)
        Catch ex As Exception
            Me.ClassErrorHandle(ex, "txtEdit_LostFocus")
        End Try
    End Sub

    ''' <summary>
    ''' ModifiedChanged fires whenever TextBox.Modified changes in either direction, including when
    ''' code resets it to False, so a subscriber should read Modified rather than assume it became
    ''' True.
    ''' </summary>
    Private Sub txtEdit_ModifiedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEdit.ModifiedChanged
        Try
            RaiseEvent TextEditBoxTextModifiedChanged(sender, e)
        Catch ex As Exception
            Me.ClassErrorHandle(ex, "txtEdit_ModifiedChanged")
        End Try
    End Sub

    ''' <summary>
    ''' MouseEventArgs coordinates are relative to txtEdit. To place something over the whole
    ''' TextEditBox, a subscriber must add the text box's Location; for example, a click at X=5 in a
    ''' box located at X=120 lies at X=125 in the composite control.
    ''' </summary>
    Private Sub txtEdit_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtEdit.MouseDown
        Try
            RaiseEvent TextEditBoxTextMouseDown(sender, e)
        Catch ex As Exception
            Me.ClassErrorHandle(ex, "txtEdit_MouseDown")
        End Try
    End Sub

    ''' <summary>
    ''' MouseEnter is raised for the text box alone, so moving the pointer from the label onto the
    ''' text box fires it even though the pointer never left the composite control.
    ''' </summary>
    Private Sub txtEdit_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEdit.MouseEnter
        Try
            RaiseEvent TextEditBoxTextMouseEnter(sender, e)
        Catch ex As Exception
            Me.ClassErrorHandle(ex, "txtEdit_MouseEnter")
        End Try
    End Sub

    ''' <summary>
    ''' MouseHover fires after the pointer has rested over the text box and does not repeat until
    ''' the pointer leaves and enters again.
    ''' </summary>
    Private Sub txtEdit_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEdit.MouseHover
        Try
            RaiseEvent TextEditBoxTextMouseHover(sender, e)
        Catch ex As Exception
            Me.ClassErrorHandle(ex, "txtEdit_MouseHover")
        End Try
    End Sub

    ''' <summary>
    ''' MouseLeave is the counterpart of the forwarded MouseEnter and likewise tracks only the text
    ''' box's own bounds.
    ''' </summary>
    Private Sub txtEdit_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEdit.MouseLeave
        Try
            RaiseEvent TextEditBoxTextMouseLeave(sender, e)
        Catch ex As Exception
            Me.ClassErrorHandle(ex, "txtEdit_MouseLeave")
        End Try
    End Sub

    ''' <summary>
    ''' MouseMove arrives on every pointer movement, so a subscriber that throws sends a stream of
    ''' reports to ClassErrorHandle, one for each move.
    ''' </summary>
    Private Sub txtEdit_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtEdit.MouseMove
        Try
            RaiseEvent TextEditBoxTextMouseMove(sender, e)
        Catch ex As Exception
            Me.ClassErrorHandle(ex, "txtEdit_MouseMove")
        End Try
    End Sub

    ''' <summary>
    ''' MouseUp carries the button that was released, so a subscriber can pair it with the MouseDown
    ''' forwarded above.
    ''' </summary>
    Private Sub txtEdit_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtEdit.MouseUp
        Try
            RaiseEvent TextEditBoxTextMouseUp(sender, e)
        Catch ex As Exception
            Me.ClassErrorHandle(ex, "txtEdit_MouseUp")
        End Try
    End Sub

    ''' <summary>
    ''' The wheel Delta is signed: positive for rotation away from the user and negative toward the
    ''' user, in multiples of the wheel step for ordinary mice.
    ''' </summary>
    Private Sub txtEdit_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtEdit.MouseWheel
        Try
            RaiseEvent TextEditBoxTextMouseWheel(sender, e)
        Catch ex As Exception
            Me.ClassErrorHandle(ex, "txtEdit_MouseWheel")
        End Try
    End Sub

    ''' <summary>
    ''' MultilineChanged fires when the Multiline property is toggled, which also changes how the
    ''' text box sizes its height.
    ''' </summary>
    Private Sub txtEdit_MultilineChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEdit.MultilineChanged
        Try
            RaiseEvent TextEditBoxTextMultilineChanged(sender, e)
        Catch ex As Exception
            Me.ClassErrorHandle(ex, "txtEdit_MultilineChanged")
        End Try
    End Sub

    ''' <summary>
    ''' ReadOnlyChanged fires only when the property value actually changes; assigning the same
    ''' value again raises nothing.
    ''' </summary>
    Private Sub txtEdit_ReadOnlyChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEdit.ReadOnlyChanged
        Try
            RaiseEvent TextEditBoxTextReadOnlyChanged(sender, e)
        Catch ex As Exception
            Me.ClassErrorHandle(ex, "txtEdit_ReadOnlyChanged")
        End Try
    End Sub

    ''' <summary>
    ''' RightToLeftChanged also fires when the text box inherits a new RightToLeft value from its
    ''' parent, not only when its own property is set.
    ''' </summary>
    Private Sub txtEdit_RightToLeftChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEdit.RightToLeftChanged
        Try
            RaiseEvent TextEditBoxTextRightToLeftChanged(sender, e)
        Catch ex As Exception
            Me.ClassErrorHandle(ex, "txtEdit_RightToLeftChanged")
        End Try
    End Sub

    ''' <summary>
    ''' SystemColorsChanged follows a change to the system colour scheme, giving subscribers a point
    ''' at which to refresh any colours they derived from system colours.
    ''' </summary>
    Private Sub txtEdit_SystemColorsChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEdit.SystemColorsChanged
        Try
            RaiseEvent TextEditBoxTextSystemColorsChanged(sender, e)
        Catch ex As Exception
            Me.ClassErrorHandle(ex, "txtEdit_SystemColorsChanged")
        End Try
    End Sub

    ''' <summary>
    ''' TextAlignChanged reports a change to the horizontal alignment of the text box's contents.
    ''' </summary>
    Private Sub txtEdit_TextAlignChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEdit.TextAlignChanged
        Try
            RaiseEvent TextEditBoxTextTextAlignChanged(sender, e)
        Catch ex As Exception
            Me.ClassErrorHandle(ex, "txtEdit_TextAlignChanged")
        End Try
    End Sub

    ''' <summary>
    ''' TextChanged fires both for typed input and for assignments to Text in code. A subscriber
    ''' that writes back to Text therefore re-enters this handler and raises the event again.
    ''' </summary>
    Private Sub txtEdit_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEdit.TextChanged
        Try
            RaiseEvent TextEditBoxTextTextChanged(sender, e)
        Catch ex As Exception
            Me.ClassErrorHandle(ex, "txtEdit_TextChanged")
        End Try
    End Sub

#End Region

#Region "Label Description"
    'Title Label

    Private Sub lblDesc_BackColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblDesc.BackColorChanged
        ' The label forwarders follow the same pattern as the text box ones: the sender is lblDesc
        ' itself, and subscriber errors go to ClassErrorHandle under the handler's name.
        Try
            RaiseEvent LabelDescriptionBackColorChanged(sender, e)
        Catch ex As Exception
            Me.ClassErrorHandle(ex, "lblDesc_BackColorChanged")
        End Try
    End Sub

    ''' <summary>
    ''' BindingContextChanged fires when the label's BindingContext changes, for example when its
    ''' parent container supplies a different one.
    ''' </summary>
    Private Sub lblDesc_BindingContextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblDesc.BindingContextChanged
        Try
            RaiseEvent LabelDescriptionBindingContextChanged(sender, e)
        Catch ex As Exception
            Me.ClassErrorHandle(ex, "lblDesc_BindingContextChanged")
        End Try
    End Sub

    ''' <summary>
    ''' CausesValidationChanged reports a change to the label's CausesValidation flag; the flag
    ''' itself is not read anywhere in this file.
    ''' </summary>
    Private Sub lblDesc_CausesValidationChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblDesc.CausesValidationChanged
        Try
            RaiseEvent LabelDescriptionCausesValidationChanged(sender, e)
        Catch ex As Exception
            Me.ClassErrorHandle(ex, "lblDesc_CausesValidationChanged")
        End Try
    End Sub

    ''' <summary>
    ''' The UICuesEventArgs instance is passed straight through, so a subscriber reads the changed
    ''' cues exactly as the label received them.
    ''' </summary>
    Private Sub lblDesc_ChangeUICues(ByVal sender As Object, ByVal e As System.Windows.Forms.UICuesEventArgs) Handles lblDesc.ChangeUICues
        Try
            RaiseEvent LabelDescriptionChangeUICues(sender, e)
        Catch ex As Exception
            Me.ClassErrorHandle(ex, "lblDesc_ChangeUICues")
        End Try
    End Sub

    ''' <summary>
    ''' Click is forwarded only for clicks on the label's own area; clicks in the text box are not
    ''' raised through this event.
    ''' </summary>
    Private Sub lblDesc_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblDesc.Click
        Try
            RaiseEvent LabelDescriptionClick(sender, e)
        Catch ex As Exception
            Me.ClassErrorHandle(ex, "lblDesc_Click")
        End Try
    End Sub

    ''' <summary>
    ''' ContextMenuChanged fires when a different context menu is assigned to the label.
    ''' </summary>
    Private Sub lblDesc_ContextMenuChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblDesc.ContextMenuChanged
        Try
            RaiseEvent LabelDescriptionContextMenuChanged(sender, e)
        Catch ex As Exception
            Me.ClassErrorHandle(ex, "lblDesc_ContextMenuChanged")
        End Try
    End Sub

    ''' <summary>
    ''' Disposed runs while the label is being torn down, so a subscriber should only release its
    ''' own references to the label here and not call into it.
    ''' </summary>
    Private Sub lblDesc_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblDesc.Disposed
        Try
            RaiseEvent LabelDescriptionDisposed(sender, e)
        Catch ex As Exception
            Me.ClassErrorHandle(ex, "lblDesc_Disposed")
        End Try
    End Sub

    ''' <summary>
    ''' On a double-click, the label's Click is raised first and then DoubleClick, so subscribers to
    ''' both events receive both.
    ''' </summary>
    Private Sub lblDesc_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblDesc.DoubleClick
        Try
            RaiseEvent LabelDescriptionDoubleClick(sender, e)
        Catch ex As Exception
            Me.ClassErrorHandle(ex, "lblDesc_DoubleClick")
        End Try
    End Sub

    ''' <summary>
    ''' The dropped payload is read from e.Data; the label only raises drag events when its
    ''' AllowDrop property is True.
    ''' </summary>
    Private Sub lblDesc_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lblDesc.DragDrop
        Try
            RaiseEvent LabelDescriptionDragDrop(sender, e)
        Catch ex As Exception
            Me.ClassErrorHandle(ex, "lblDesc_DragDrop")
        End Try
    End Sub

    ''' <summary>
    ''' The DragEventArgs object is shared by reference, so the Effect a subscriber sets during
    ''' DragEnter or DragOver decides whether the label accepts the drop.
    ''' </summary>
    Private Sub lblDesc_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lblDesc.DragEnter
        Try
            RaiseEvent LabelDescriptionDragEnter(sender, e)
        Catch ex As Exception
            Me.ClassErrorHandle(ex, "lblDesc_DragEnter")
        End Try
    End Sub

    ''' <summary>
    ''' DragLeave carries no data, so a subscriber that kept state during DragEnter should clear it
    ''' here.
    ''' </summary>
    Private Sub lblDesc_DragLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblDesc.DragLeave
        Try
            RaiseEvent LabelDescriptionDragLeave(sender, e)
        Catch ex As Exception
            Me.ClassErrorHandle(ex, "lblDesc_DragLeave")
        End Try
    End Sub

    ''' <summary>
    ''' DragOver repeats while the pointer moves over the label during a drag, so a subscriber can
    ''' update Effect as the position changes.
    ''' </summary>
    Private Sub lblDesc_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lblDesc.DragOver
        Try
            RaiseEvent LabelDescriptionDragOver(sender, e)
        Catch ex As Exception
            Me.ClassErrorHandle(ex, "lblDesc_DragOver")
        End Try
    End Sub

    ''' <summary>
    ''' FontChanged also fires when the label inherits a new font from its parent, not only when its
    ''' own Font is assigned.
    ''' </summary>
    Private Sub lblDesc_FontChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblDesc.FontChanged
        Try
            RaiseEvent LabelDescriptionFontChanged(sender, e)
        Catch ex As Exception
            Me.ClassErrorHandle(ex, "lblDesc_FontChanged")
        End Try
    End Sub

    ''' <summary>
    ''' ForeColorChanged likewise fires when the colour is inherited from the parent as well as when
    ''' it is set directly.
    ''' </summary>
    Private Sub lblDesc_ForeColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblDesc.ForeColorChanged
        Try
            RaiseEvent LabelDescriptionForeColorChanged(sender, e)
        Catch ex As Exception
            Me.ClassErrorHandle(ex, "lblDesc_ForeColorChanged")
        End Try
    End Sub

    ''' <summary>
    ''' Leave is forwarded with the label as sender, separately from the text box's Leave, so one
    ''' handler can tell the two apart only by checking sender.
    ''' </summary>
    Private Sub lblDesc_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblDesc.Leave
        Try
            RaiseEvent LabelDescriptionLeave(sender, e)
        Catch ex As Exception
            Me.ClassErrorHandle(ex, "lblDesc_Leave")
        End Try
    End Sub

    ''' <summary>
    ''' LostFocus is forwarded independently of Leave, matching the treatment of the text box above.
    ''' </summary>
    Private Sub lblDesc_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblDesc.LostFocus
        Try
            RaiseEvent LabelDescriptionLostFocus(sender, e)
        Catch ex As Exception
            Me.ClassErrorHandle(ex, "lblDesc_LostFocus")
        End Try
    End Sub

    ''' <summary>
    ''' MouseDown coordinates are relative to lblDesc, not to the TextEditBox.
    ''' </summary>
    Private Sub lblDesc_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblDesc.MouseDown
        Try
            RaiseEvent LabelDescriptionMouseDown(sender, e)
        Catch ex As Exception
            Me.ClassErrorHandle(ex, "lblDesc_MouseDown")
        End Try
    End Sub

    ''' <summary>
    ''' MouseEnter is raised for the label's bounds alone, so it fires when the pointer moves from
    ''' the text box onto the label.
    ''' </summary>
    Private Sub lblDesc_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblDesc.MouseEnter
        Try
            RaiseEvent LabelDescriptionMouseEnter(sender, e)
        Catch ex As Exception
            Me.ClassErrorHandle(ex, "lblDesc_MouseEnter")
        End Try
    End Sub

    ''' <summary>
    ''' MouseHover fires once after the pointer rests over the label and does not repeat until the
    ''' pointer leaves and re-enters.
    ''' </summary>
    Private Sub lblDesc_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblDesc.MouseHover
        Try
            RaiseEvent LabelDescriptionMouseHover(sender, e)
        Catch ex As Exception
            Me.ClassErrorHandle(ex, "lblDesc_MouseHover")
        End Try
    End Sub

    ''' <summary>
    ''' MouseLeave tracks only the label's bounds, so moving from the label onto the text box raises
    ''' it here.
    ''' </summary>
    Private Sub lblDesc_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblDesc.MouseLeave
        Try
            RaiseEvent LabelDescriptionMouseLeave(sender, e)
        Catch ex As Exception
            Me.ClassErrorHandle(ex, "lblDesc_MouseLeave")
        End Try
    End Sub

    ''' <summary>
    ''' Like the text box version, MouseMove fires on every movement over the label, so its handling
    ''' cost repeats just as often.
    ''' </summary>
    Private Sub lblDesc_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblDesc.MouseMove
        Try
            RaiseEvent LabelDescriptionMouseMove(sender, e)
        Catch ex As Exception
            Me.ClassErrorHandle(ex, "lblDesc_MouseMove")
        End Try
    End Sub

    ''' <summary>
    ''' MouseUp is reported by the control that captured the mouse on MouseDown, which here is the
    ''' label.
    ''' </summary>
    Private Sub lblDesc_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblDesc.MouseUp
        Try
            RaiseEvent LabelDescriptionMouseUp(sender, e)
        Catch ex As Exception
            Me.ClassErrorHandle(ex, "lblDesc_MouseUp")
        End Try
    End Sub

    ''' <summary>
    ''' Wheel events over the label are forwarded with the same signed Delta convention as for the
    ''' text box.
    ''' </summary>
    Private Sub lblDesc_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblDesc.MouseWheel
        Try
            RaiseEvent LabelDescriptionMouseWheel(sender, e)
        Catch ex As Exception
            Me.ClassErrorHandle(ex, "lblDesc_MouseWheel")
        End Try
    End Sub

    ''' <summary>
    ''' The label's RightToLeftChanged is forwarded separately from the text box's, so a parent
    ''' change can raise both events.
    ''' </summary>
    Private Sub lblDesc_RightToLeftChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblDesc.RightToLeftChanged
        Try
            RaiseEvent LabelDescriptionRightToLeftChanged(sender, e)
        Catch ex As Exception
            Me.ClassErrorHandle(ex, "lblDesc_RightToLeftChanged")
        End Try
    End Sub

    ''' <summary>
    ''' SystemColorsChanged for the label accompanies the text box's own notification when the
    ''' scheme changes, so subscribers to both events are called twice.
    ''' </summary>
    Private Sub lblDesc_SystemColorsChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblDesc.SystemColorsChanged
        Try
            RaiseEvent LabelDescriptionSystemColorsChanged(sender, e)
        Catch ex As Exception
            Me.ClassErrorHandle(ex, "lblDesc_SystemColorsChanged")
        End Try
    End Sub

    ''' <summary>
    ''' TextAlignChanged reports a change to the label's content alignment, a ContentAlignment value
    ''' that covers both vertical and horizontal placement.
    ''' </summary>
    Private Sub lblDesc_TextAlignChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblDesc.TextAlignChanged
        Try
            RaiseEvent LabelDescriptionTextAlignChanged(sender, e)
        Catch ex As Exception
            Me.ClassErrorHandle(ex, "lblDesc_TextAlignChanged")
        End Try
    End Sub

    ''' <summary>
    ''' TextChanged fires whenever the label's Text is set to a different value, including from
    ''' code.
    ''' </summary>
    Private Sub lblDesc_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblDesc.TextChanged
        Try
            RaiseEvent LabelDescriptionTextChanged(sender, e)
        Catch ex As Exception
            Me.ClassErrorHandle(ex, "lblDesc_TextChanged")
        End Try
    End Sub

#End Region

#End Region

End Class
