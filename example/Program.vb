''' <summary>
''' Puts a TaskPane on a form. Started with the argument "design", it does the Windows Forms designer
''' host's part instead, so that the TaskPane's designers can be used as in a designer.
''' </summary>
Module Program

    <STAThread>
    Sub Main(ByVal args() As String)
        Application.EnableVisualStyles()
        If args.Length > 0 AndAlso args(0) = "design" Then
            Application.Run(New DesignHost().Window)
        Else
            Application.Run(CreateExampleForm())
        End If
    End Sub

    Function CreateExampleForm() As Form
        Dim form As New Form With {.Text = "TaskPane example", .ClientSize = New Size(620, 420)}
        Dim pane As New TaskPane With {.Dock = DockStyle.Fill}
        form.Controls.Add(pane)
        form.Controls.Add(New PropertyGrid With {.Dock = DockStyle.Right, .Width = 300, .SelectedObject = pane})
        Dim contents() As Control = {New Label With {.Text = "Open a document to begin.", .Dock = DockStyle.Bottom}, New TextBox With {.Text = "Search", .Dock = DockStyle.Bottom}, New Button With {.Text = "Insert", .Dock = DockStyle.Bottom}}
        Dim captions() As String = {"Getting Started", "Search", "Clip Art"}
        For i As Integer = 0 To 2
            Dim page As New TaskPanePage With {.Caption = captions(i)}
            page.Controls.Add(contents(i))
            pane.TaskPanePages.Add(page)
        Next
        pane.StartPane = pane.TaskPanePages(0)
        AddHandler pane.TaskPaneCloseClick, Sub(sender, e) form.Close()
        Return form
    End Function

End Module
