Namespace DueProcess.Setup
    ''' <summary>
    ''' A ListView that paints through a back buffer, so the lists do not flicker when the timer
    ''' refreshes them every second.
    ''' </summary>
    Public Class ListViewDoubleBuffered
        Inherits ListView

        Public Sub New()
            Me.DoubleBuffered = True
        End Sub

        ''' <summary>
        ''' Mono's ListView throws when it sizes the columns of an empty virtual list, so an empty
        ''' list is sized with virtual mode off for the moment.
        ''' </summary>
        Public Shadows Sub AutoResizeColumns(ByVal headerAutoResize As ColumnHeaderAutoResizeStyle)
            Dim blnEmpty As Boolean = Me.VirtualMode And Me.VirtualListSize = 0

            If blnEmpty Then Me.VirtualMode = False
            MyBase.AutoResizeColumns(headerAutoResize)
            If blnEmpty Then Me.VirtualMode = True
        End Sub
    End Class
End Namespace
