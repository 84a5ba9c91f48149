Partial Class ClipBoardNotifier
    Inherits System.Windows.Forms.UserControl

    'Handle the Dispose Event by removing the control from the clipboard chain
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            ChangeClipboardChain(Me.Handle, nextViewerHandle)
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
