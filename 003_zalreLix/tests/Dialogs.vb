Imports System.Reflection

''' <summary>
''' Works through the modal windows that a user's action opens, as the user would: each new one
''' is recorded as "title: text" and handed to the next step, which answers it.
''' </summary>
Module Dialogs
    Private answered As New List(Of Form)

    Public Function Answer(ByVal act As Action, ByVal ParamArray steps() As Action(Of Form)) As List(Of String)
        Dim seen As New List(Of String)
        Dim handled As New HashSet(Of Form)
        Dim intStep As Integer = 0
        Dim timers As New List(Of Timer)
        Dim tick As EventHandler = Nothing
        ' Mono does not tick a timer again while its own tick runs, so each answer starts a fresh
        ' timer for the windows that the answer opens.
        Dim watch As Action = Sub()
                                  Dim tmr As New Timer With {.Interval = 200}
                                  AddHandler tmr.Tick, tick
                                  timers.Add(tmr)
                                  tmr.Start()
                              End Sub

        tick = Sub(sender, e)
                   For Each frm As Form In Application.OpenForms.Cast(Of Form).ToList()
                       If frm.Modal AndAlso frm.Visible AndAlso handled.Add(frm) Then
                           answered.Add(frm)
                           Dim fld = frm.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                           seen.Add(frm.Text & ": " & If(fld Is Nothing, "", CStr(fld.GetValue(frm))))
                           watch()
                           If intStep < steps.Length Then
                               intStep += 1
                               steps(intStep - 1)(frm)
                           Else
                               frm.Close()
                           End If
                       End If
                   Next
               End Sub
        watch()
        Try
            act()
            ' Lets a window that the action opened without waiting show up and be answered.
            Pump(500)
        Finally
            timers.ForEach(Sub(tmr) tmr.Dispose())
        End Try
        Return seen
    End Function

    ''' <summary>
    ''' Clicks the menu item reached through the given texts, without their ampersands.
    ''' </summary>
    Public Sub ClickMenu(ByVal tsItems As ToolStripItemCollection, ByVal ParamArray strPath() As String)
        Dim tsiItem As ToolStripMenuItem = Nothing
        For Each strText In strPath
            tsiItem = tsItems.OfType(Of ToolStripMenuItem).First(Function(t) t.Text.Replace("&", "") = strText)
            tsItems = tsiItem.DropDownItems
        Next
        tsiItem.PerformClick()
    End Sub

    ''' <summary>
    ''' Disposes a window after the dialogs that were answered while it was open. The program
    ''' leaves those to the finalizer, where Mono lays out their owner and fails once the owner
    ''' is disposed.
    ''' </summary>
    Public Sub Discard(ByVal frm As Form)
        answered.ForEach(Sub(dlg) dlg.Dispose())
        answered.Clear()
        frm.Dispose()
    End Sub

    ''' <summary>
    ''' Runs the window messages for about this long, as the program's own loop would.
    ''' </summary>
    Public Sub Pump(ByVal intMilliseconds As Integer)
        For i As Integer = 1 To intMilliseconds \ 50
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        Next
    End Sub

    ''' <summary>
    ''' Shows a form as the program does and lets its Load run.
    ''' </summary>
    Public Sub Open(ByVal frm As Form)
        frm.Show()
        Application.DoEvents()
    End Sub
End Module
