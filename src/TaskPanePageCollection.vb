''' <summary>
''' Stores a collection of TaskPanePage objects
''' </summary>
''' <remarks></remarks>
Public Class TaskPanePageCollection
    Inherits System.Collections.CollectionBase

#Region " Public Events "

    ''' <summary>
    ''' Raised once for each insert, set, single removal or clear made through the list. The args
    ''' carry the index, the affected page and the kind of change.
    ''' </summary>
    Public Event CollectionChanged(ByVal sender As Object, ByVal args As TaskPanePageCollectionChangedEventArgs)

#End Region

#Region " Methods "

    Protected Overrides Sub OnInsertComplete(ByVal index As Integer, ByVal value As Object)
        MyBase.OnInsertComplete(index, value)
        ' The page has already been added here, so Item(index) returns the new page.
        RaiseEvent CollectionChanged(Me, New TaskPanePageCollectionChangedEventArgs(index, Me.Item(index), CollectionChangeType.Insert))
    End Sub

    Protected Overrides Sub OnSetComplete(ByVal index As Integer, ByVal oldValue As Object, ByVal newValue As Object)
        MyBase.OnSetComplete(index, oldValue, newValue)
        ' Runs after the replacement, so the event carries the new value rather than oldValue.
        RaiseEvent CollectionChanged(Me, New TaskPanePageCollectionChangedEventArgs(index, Me.Item(index), CollectionChangeType.Set))
    End Sub

    Protected Overrides Sub OnRemove(ByVal index As Integer, ByVal value As Object)
        MyBase.OnRemove(index, value)
        ' OnRemove runs before the page leaves the list. Item(index) therefore still returns the
        ' page being removed, and handlers see it still counted.
        RaiseEvent CollectionChanged(Me, New TaskPanePageCollectionChangedEventArgs(index, Me.Item(index), CollectionChangeType.Remove))
    End Sub

    Protected Overrides Sub OnClear()
        MyBase.OnClear()
        ' Clear reports index -1 and no page, so handlers must not read Pane. The pages are still
        ' present when this fires.
        RaiseEvent CollectionChanged(Me, New TaskPanePageCollectionChangedEventArgs(-1, Nothing, CollectionChangeType.Clear))
    End Sub

    ''' <summary>
    ''' Insert, set and remove all pass through here. Subclasses of TaskPanePage are accepted, and a
    ''' Nothing value fails at value.GetType.
    ''' </summary>
    Protected Overrides Sub OnValidate(ByVal value As Object)
        If Not GetType(TaskPanePage).IsAssignableFrom(value.GetType) Then
            Throw New ArgumentException("value must be of type TaskPaneTool.", "value")
        End If
    End Sub

#End Region

#Region " Properties "

    ''' <summary>
    ''' Both get and set go through List, so a set is validated and raises a Set change. An index
    ''' out of range throws.
    ''' </summary>
    Public Default Property Item(ByVal index As Integer) As TaskPanePage
        Get
            Return CType(List(index), TaskPanePage)
        End Get
        Set(ByVal Value As TaskPanePage)
            List(index) = Value
        End Set
    End Property

#End Region

#Region " Methods "

    ''' <summary>
    ''' Duplicates are allowed. The return value is the new page's index, which is also the one
    ''' reported in the Insert event.
    ''' </summary>
    Public Function Add(ByVal value As TaskPanePage) As Integer
        Return (List.Add(value))
    End Function

    Public Function IndexOf(ByVal value As TaskPanePage) As Integer
        Return (List.IndexOf(value))
    End Function

    Public Sub Insert(ByVal index As Integer, ByVal value As TaskPanePage)
        List.Insert(index, value)
    End Sub

    ''' <summary>
    ''' Only the first occurrence is removed.
    ''' </summary>
    Public Sub Remove(ByVal value As TaskPanePage)
        List.Remove(value)
    End Sub

    Public Function Contains(ByVal value As TaskPanePage) As Boolean
        Return (List.Contains(value))
    End Function

#End Region

End Class 'TaskPanePageCollection

''' <summary>
''' Provides communication with the TaskPane whenever a TaskPanePage has changed
''' </summary>
''' <remarks></remarks>
Public Class TaskPanePageCollectionChangedEventArgs
    Inherits EventArgs

#Region "Private Members "

    Private m_Index As Integer = -1
    Private m_Pane As TaskPanePage
    Private m_ChangeType As CollectionChangeType

#End Region

#Region " Public Properties "

    Public ReadOnly Property Index() As Integer
        Get
            Return m_Index
        End Get
    End Property

    Public ReadOnly Property Pane() As TaskPanePage
        Get
            Return m_Pane
        End Get
    End Property

    Public ReadOnly Property ChangeType() As CollectionChangeType
        Get
            Return m_ChangeType
        End Get
    End Property

#End Region

#Region " Constructor "

    ''' <summary>
    ''' idx is -1 and pane is Nothing for a Clear change.
    ''' </summary>
    Public Sub New(ByVal idx As Integer, ByVal pane As TaskPanePage, ByVal argType As CollectionChangeType)
        m_Index = idx
        m_ChangeType = argType
        m_Pane = pane
    End Sub

#End Region

End Class 'TaskPanePageCollectionChangedEventArgs
