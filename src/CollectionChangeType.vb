''' <summary>
''' Kinds of edit reported by TaskPanePageCollection through its CollectionChanged event.
''' </summary>
Public Enum CollectionChangeType
    Insert
    [Set]
    Remove
    Clear
End Enum 'CollectionChangeType
