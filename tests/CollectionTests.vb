''' <summary>
''' The page collection on its own, before any pane listens to it.
''' </summary>
Public Class CollectionTests

    <Fact>
    Public Sub OnlyTaskPanePagesAreTaken()
        Dim pages As New TaskPanePageCollection
        Dim list As IList = pages
        Assert.Throws(Of ArgumentException)(Sub() list.Add(New Label))
        Assert.Equal(0, list.Add(New TaskPanePage))
        Assert.Equal(1, pages.Count)
    End Sub

End Class
