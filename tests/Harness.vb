Imports System.Reflection

' Windows Forms under Mono is not safe across threads, so the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Builds a TaskPane the way a program does: docked on a shown form, pages added through TaskPanePages.
''' </summary>
Friend Module Harness

    Public Function NewPane(ByVal ParamArray captions() As String) As TaskPane
        Dim form As New Form With {.ClientSize = New Size(300, 400)}
        Dim pane As New TaskPane With {.Dock = DockStyle.Fill}
        form.Controls.Add(pane)
        form.Show()
        For Each caption As String In captions
            pane.TaskPanePages.Add(New TaskPanePage With {.Caption = caption})
        Next
        Return pane
    End Function

    Public Sub Close(ByVal pane As TaskPane)
        pane.FindForm().Dispose()
    End Sub

    ''' <summary>
    ''' The click that a mouse press and release on the control ends in.
    ''' </summary>
    Public Sub ClickControl(ByVal target As Control)
        GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(target, New Object() {EventArgs.Empty})
    End Sub

    Public Function CheckedCaptions(ByVal pane As TaskPane) As String
        Dim text As String = ""
        For Each item As ToolStripMenuItem In pane.btnToolTaskTools.DropDownItems
            If item.Checked Then text &= item.Text & ";"
        Next
        Return text
    End Function

End Module
