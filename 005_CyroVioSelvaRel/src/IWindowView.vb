' Contract a window implements so callers can show, hide, close, own and signal it without
' depending on a concrete UI type.
Imports System.Drawing

Public Interface IWindowView

#Region " Events "

    ''' <summary>
    ''' Handlers get ViewClosingEventArgs, which lets them cancel the close or set Wait to delay it.
    ''' </summary>
    Event ViewClosing As EventHandler(Of ViewClosingEventArgs)

#End Region

#Region " Methods "

    Sub SetOwner(view As IWindowView)
    Sub SetIcon(icon As Icon)
    Sub ShowView()
    Sub HideView()
    Sub CloseView()
    Sub BringViewToFront()
    Sub SetViewForApplicationWideEvent(e As EventOccurredEventArgs)
    Sub SetCursor(cursor As CursorOption)

    Function ShowViewModal() As PZDialogResult

#End Region

#Region " Properties "

    ReadOnly Property IsVisible As Boolean

#End Region

End Interface
