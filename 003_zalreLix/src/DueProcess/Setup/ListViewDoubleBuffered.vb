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
    End Class
End Namespace
