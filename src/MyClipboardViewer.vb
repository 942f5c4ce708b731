Imports System.Runtime.InteropServices

''' <summary>
''' Joins the form's window to the clipboard viewer chain and raises ClipboardHandler on every
''' clipboard change.
''' </summary>
Public Class MyClipboardViewer
    Inherits NativeWindow

    Private Const WM_DRAWCLIPBOARD As Integer = &H308
    Private Const WM_CHANGECBCHAIN As Integer = &H30D
    ''' <summary>
    ''' The window that followed this one when it joined the chain. Messages are passed on to it,
    ''' and Zero means this window is last, so nothing is forwarded.
    ''' </summary>
    Private nextViewer As IntPtr

    Public Event ClipboardHandler(ByVal sender As Object, ByVal args As ClipboardEventArgs)

    <DllImport("user32")>
    Public Shared Function SetClipboardViewer(ByVal hWndNewViewer As IntPtr) As IntPtr
    End Function

    <DllImport("user32")>
    Private Shared Function ChangeClipboardChain(ByVal hWndRemove As IntPtr, ByVal hWndNewNext As IntPtr) As Boolean
    End Function

    <DllImport("user32")>
    Private Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal Msg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr
    End Function

    Public Sub New(ByVal f As Form)
        ' Joining and leaving follow the form's handle, not the form itself, so a recreated handle
        ' joins the chain again and a destroyed one leaves it.
        AddHandler f.HandleCreated, AddressOf OnHandleCreated
        AddHandler f.HandleDestroyed, AddressOf OnHandleDestroyed
    End Sub

    Private Sub OnHandleCreated(ByVal sender As Object, ByVal e As EventArgs)
        AssignHandle(DirectCast(sender, Form).Handle)
        ' SetClipboardViewer puts this window at the head of the chain and returns the old head.
        ' Windows also sends WM_DRAWCLIPBOARD to a new viewer at once, so ClipboardHandler is
        ' raised once on joining even with no change.
        nextViewer = SetClipboardViewer(Handle)
    End Sub

    Private Sub OnHandleDestroyed(ByVal sender As Object, ByVal e As EventArgs)
        ' Leaving before ReleaseHandle lets Windows tell the other viewers, through
        ' WM_CHANGECBCHAIN, to link past this window.
        ChangeClipboardChain(Handle, nextViewer)
        ReleaseHandle()
    End Sub

    Protected Overrides Sub WndProc(ByRef m As Message)
        Select Case m.Msg
            Case WM_DRAWCLIPBOARD
                RaiseEvent ClipboardHandler(Me, New ClipboardEventArgs())
                ' Passing the message on is what lets the viewers after this one see the change
                ' too.
                If nextViewer <> IntPtr.Zero Then SendMessage(nextViewer, m.Msg, m.WParam, m.LParam)
            Case WM_CHANGECBCHAIN
                ' The window after this one leaves: link to the one after it.
                If m.WParam = nextViewer Then
                    nextViewer = m.LParam
                ElseIf nextViewer <> IntPtr.Zero Then
                    SendMessage(nextViewer, m.Msg, m.WParam, m.LParam)
                End If
        End Select
        MyBase.WndProc(m)
    End Sub
End Class

Public Class ClipboardEventArgs
    Inherits EventArgs
End Class
