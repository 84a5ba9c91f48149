Partial Public Class ClipBoardNotifier

    'Declare constants for Clipboard message detection
    Const WM_DRAWCLIPBOARD As Integer = 776
    Const WM_CHANGECBCHAIN As Integer = 781

    'Declare handle for the next window in the clipboard viewer chain
    Dim nextViewerHandle As IntPtr

    'Link the Windows API for setting a window as a clipboard viewer and 
    'sending the Window Message. Also link to function that removes the control
    'from the Window Chain.
    Private Declare Function SetClipboardViewer Lib "User32.dll" Alias "SetClipboardViewer" (ByVal hWndNewViewer As IntPtr) As IntPtr
    ''' <summary>
    ''' Used in Dispose to unlink this control, handing its place to the stored next viewer.
    ''' </summary>
    Private Declare Function ChangeClipboardChain Lib "user32.dll" (ByVal hWndRemove As IntPtr, ByVal hWndNewNext As IntPtr) As Boolean
    ''' <summary>
    ''' Each viewer must pass chain messages on with SendMessage, or viewers later in the chain stop
    ''' hearing of changes.
    ''' </summary>
    Private Declare Function SendMessage Lib "User32.dll" Alias "SendMessage" (ByVal Handle As IntPtr, ByVal msg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr
    Public Event ClipBoardChanged()

    'In response to the OnCreateControl event, call the API to set the control as
    'a clipboard viewer.
    Protected Overrides Sub OnCreateControl()
        MyBase.OnCreateControl()
        ' The returned handle is the viewer that was first in the chain before this control.
        ' Messages are forwarded to it, and it gets this control's place back on dispose.
        nextViewerHandle = SetClipboardViewer(Me.Handle)
    End Sub

    'In order to detect the clipboard change event this method must be overridden.
    Protected Overrides Sub WndProc(ByRef m As Message)

        'Always allow the base method to handle the message.
        MyBase.WndProc(m)

        'Now check for changes or resetting of the clipboard chain.
        If m.Msg = WM_DRAWCLIPBOARD Then
            'Notify listeners that the clipboard has changed
            RaiseEvent ClipBoardChanged()
            'Send the WM_DRAWCLIPBOARD message to the next
            'window in the Windows Clipboard Change Chain
            SendMessage(nextViewerHandle, m.Msg, m.WParam, m.LParam)
        ElseIf m.Msg = WM_CHANGECBCHAIN Then
            'Set Clipboard chain in case next window has changed
            If m.WParam = nextViewerHandle Then
                ' When the next viewer leaves, wParam is that viewer and lParam is its successor,
                ' so the stored link skips past it.
                nextViewerHandle = m.LParam
            Else
                'The clipboard chain has changed.   Send the
                'WM_CHANGECBCHAIN message to the next window in the
                'Windows Clipboard Change Chain
                SendMessage(nextViewerHandle, m.Msg, m.WParam, m.LParam)
            End If
        End If
    End Sub

    'This is a non visual control so no painting code is necessary.  Therefore leave this
    'method empty.   Remember not to call MyBase.OnPaint in response to painting events.
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
    End Sub

End Class
