' Declares the public events of the TextEditBox user control, builds the control and releases its
' resources. Each event uses its own delegate type; the LabelDescription group and the
' TextEditBoxText group are named after the part of the control they concern. The constructor runs
' InitializeComponent before InitialVar. Dispose clears the member fields that the rest of the
' class fills: the culture field, the language DataSet and the two search collections.
Option Strict Off
Option Explicit On 
Imports System.Globalization
Imports System.Resources

Partial Public Class TextEditBox
	Inherits System.Windows.Forms.UserControl

    ' DataSet For Self Language File

    'save Current Selected Query when nav-button Clicked

    'Culture Change 의 경우 변경된 CultureInfo class 를 저장...

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Each event is typed by its own delegate, so a handler's signature must match that delegate
    ''' exactly. Adding or removing an event here changes the public surface that code using the
    ''' control subscribes to.
    ''' </summary>
    Public Event LabelDescriptionTextChanged As LabelDescriptionTextChangedEventHandler
	
	
	Public Event LabelDescriptionTextAlignChanged As LabelDescriptionTextAlignChangedEventHandler
	
	
	Public Event LabelDescriptionSystemColorsChanged As LabelDescriptionSystemColorsChangedEventHandler
	
	
	Public Event LabelDescriptionRightToLeftChanged As LabelDescriptionRightToLeftChangedEventHandler

	
    Public Event LabelDescriptionMouseWheel As LabelDescriptionMouseWheelEventHandler
	
	
    Public Event LabelDescriptionMouseUp As LabelDescriptionMouseUpEventHandler
	
	
    Public Event LabelDescriptionMouseMove As LabelDescriptionMouseMoveEventHandler
	
	
	Public Event LabelDescriptionMouseLeave As LabelDescriptionMouseLeaveEventHandler
	
	
    Public Event LabelDescriptionMouseHover As LabelDescriptionMouseHoverEventHandler
	
	
    Public Event LabelDescriptionMouseEnter As LabelDescriptionMouseEnterEventHandler
	
	
    Public Event LabelDescriptionMouseDown As LabelDescriptionMouseDownEventHandler
	
	
	Public Event LabelDescriptionLostFocus As LabelDescriptionLostFocusEventHandler
	
	
	Public Event LabelDescriptionLeave As LabelDescriptionLeaveEventHandler
	
	
	Public Event LabelDescriptionForeColorChanged As LabelDescriptionForeColorChangedEventHandler
	
	
	Public Event LabelDescriptionFontChanged As LabelDescriptionFontChangedEventHandler
	
	
    Public Event LabelDescriptionDragOver As LabelDescriptionDragOverEventHandler
	
	
	Public Event LabelDescriptionDragLeave As LabelDescriptionDragLeaveEventHandler
	
	
    Public Event LabelDescriptionDragEnter As LabelDescriptionDragEnterEventHandler
	
	
    Public Event LabelDescriptionDragDrop As LabelDescriptionDragDropEventHandler
	
	
	Public Event LabelDescriptionDoubleClick As LabelDescriptionDoubleClickEventHandler
	
	
	Public Event LabelDescriptionDisposed As LabelDescriptionDisposedEventHandler
	
	
	Public Event LabelDescriptionContextMenuChanged As LabelDescriptionContextMenuChangedEventHandler
	
	
	Public Event LabelDescriptionClick As LabelDescriptionClickEventHandler
	
	
	Public Event LabelDescriptionChangeUICues As LabelDescriptionChangeUICuesEventHandler
	
	
	Public Event LabelDescriptionCausesValidationChanged As LabelDescriptionCausesValidationChangedEventHandler
	
	
    Public Event LabelDescriptionBindingContextChanged As LabelDescriptionBindingContextChangedEventHandler
	
	
	Public Event LabelDescriptionBackColorChanged As LabelDescriptionBackColorChangedEventHandler
	
	
	''' <summary>
	''' The TextEditBoxText events follow the same pattern as the label events: each is declared
	''' with a delegate type of matching name.
	''' </summary>
	Public Event TextEditBoxTextTextChanged As TextEditBoxTextTextChangedEventHandler
	
	
	Public Event TextEditBoxTextTextAlignChanged As TextEditBoxTextTextAlignChangedEventHandler
	
	
	Public Event TextEditBoxTextSystemColorsChanged As TextEditBoxTextSystemColorsChangedEventHandler
	
	
	Public Event TextEditBoxTextRightToLeftChanged As TextEditBoxTextRightToLeftChangedEventHandler
	
	
	Public Event TextEditBoxTextReadOnlyChanged As TextEditBoxTextReadOnlyChangedEventHandler
	
	
	Public Event TextEditBoxTextMultilineChanged As TextEditBoxTextMultilineChangedEventHandler

    Public Event TextEditBoxTextMouseWheel As TextEditBoxTextMouseWheelEventHandler

    Public Event TextEditBoxTextMouseUp As TextEditBoxTextMouseUpEventHandler

    Public Event TextEditBoxTextMouseMove As TextEditBoxTextMouseMoveEventHandler

    Public Event TextEditBoxTextMouseLeave As TextEditBoxTextMouseLeaveEventHandler

    Public Event TextEditBoxTextMouseHover As TextEditBoxTextMouseHoverEventHandler

    ''' <summary>
    ''' InitializeComponent runs first, so the designer-created controls already exist when
    ''' InitialVar runs; swapping the two calls would let InitialVar run against an uninitialized
    ''' form.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        InitializeComponent()

        InitialVar()
    End Sub

    'Required by the Windows Form Designer

#End Region

	''' <summary>
	''' The fields are released only when disposing is True, meaning Dispose was called from code
	''' rather than from finalization.
	''' </summary>
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
            ' Any exception while releasing the fields is discarded, so MyBase.Dispose below is
            ' still reached.
            Try
                ' The culture field is only dropped, not disposed.
                If Not (m_cultChanged Is Nothing) Then
                    m_cultChanged = Nothing
                End If
                ' The field is set to Nothing after Dispose, so a second Dispose call skips it
                ' instead of disposing it again.
                If Not (m_DSSelfLang Is Nothing) Then
                    m_DSSelfLang.Dispose()
                    m_DSSelfLang = Nothing
                End If
                ' Both collections are emptied before the reference is dropped; on a repeated
                ' Dispose the Nothing checks skip them.
                If Not (m_srhQueryCollection Is Nothing) Then
                    m_srhQueryCollection.Clear()
                    m_srhQueryCollection = Nothing
                End If
                If Not (m_SrhColStyleCollection Is Nothing) Then
                    m_SrhColStyleCollection.Clear()
                    m_SrhColStyleCollection = Nothing
                End If
            Catch
            End Try
        End If
        ' Runs whether disposing is True or False, so the base control always releases its own
        ' resources.
        MyBase.Dispose(disposing)
	End Sub

End Class
