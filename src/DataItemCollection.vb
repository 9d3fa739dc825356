' Keeps a list of DataItem objects along with CheckedItems, a second collection that holds only
' the items whose IsChecked is True. Each insertion path sets the item's owner and subscribes to
' its PropertyChanged event, and each removal path undoes both through ReleaseItem.
' OnItemPropertyChanged reacts to IsChecked changes by adding the item to CheckedItems or removing
' it, then raises a "CheckedItems" notice so that bindings can refresh.
Option Strict On
Option Explicit On

Imports System.Collections.ObjectModel
Imports System.ComponentModel

Public Class DataItemCollection
    Inherits ObservableCollection(Of DataItem)

    Private m_checkedItems As ObservableCollection(Of DataItem)
    ''' <summary>
    ''' The list is created on first read. The other members test m_checkedItems for Nothing first,
    ''' so that only checking membership does not create it.
    ''' </summary>
    Public ReadOnly Property CheckedItems As ObservableCollection(Of DataItem)
        Get
            If m_checkedItems Is Nothing Then
                m_checkedItems = New ObservableCollection(Of DataItem)
            End If
            Return m_checkedItems
        End Get
    End Property

    ''' <summary>
    ''' Each item is released before the base call, because after the base clears the list the loop
    ''' would find nothing and the handlers would stay attached.
    ''' </summary>
    Protected Overrides Sub ClearItems()
        For Each item As DataItem In Me
            ReleaseItem(item)
        Next
        MyBase.ClearItems()
    End Sub

    Protected Overrides Sub InsertItem(index As Integer, item As DataItem)
        MyBase.InsertItem(index, item)
        item.SetOwner(Me)
        AddHandler item.PropertyChanged, AddressOf OnItemPropertyChanged
        ' An item that is already checked when it arrives raises no IsChecked change, so the
        ' handler is called directly to add it to CheckedItems.
        If item.IsChecked Then OnItemPropertyChanged(item, New PropertyChangedEventArgs("IsChecked"))
    End Sub

    Protected Overrides Sub RemoveItem(index As Integer)
        ReleaseItem(Me(index))
        MyBase.RemoveItem(index)
    End Sub

    Protected Overrides Sub SetItem(index As Integer, item As DataItem)
        ' The replaced item leaves as in RemoveItem, unhooked while the index still refers to it.
        ReleaseItem(Me(index))
        MyBase.SetItem(index, item)
        item.SetOwner(Me)
        AddHandler item.PropertyChanged, AddressOf OnItemPropertyChanged
        If item.IsChecked Then OnItemPropertyChanged(item, New PropertyChangedEventArgs("IsChecked"))
    End Sub

    ''' <summary>
    ''' Unhooks an item that leaves the collection: clears its Owner, stops watching it and drops it
    ''' from CheckedItems, raising "CheckedItems" if it was there.
    ''' </summary>
    Private Sub ReleaseItem(item As DataItem)
        item.ClearOwner()
        RemoveHandler item.PropertyChanged, AddressOf OnItemPropertyChanged
        If m_checkedItems IsNot Nothing AndAlso Me.CheckedItems.Remove(item) Then
            OnPropertyChanged(New PropertyChangedEventArgs("CheckedItems"))
        End If
    End Sub

    Private Sub OnItemPropertyChanged(sender As Object, e As PropertyChangedEventArgs)
        If e.PropertyName = "IsChecked" Then
            Dim item = TryCast(sender, DataItem)
            If item.IsChecked Then
                If m_checkedItems Is Nothing OrElse Not Me.CheckedItems.Contains(item) Then
                    Me.CheckedItems.Add(item)
                    OnPropertyChanged(New PropertyChangedEventArgs("CheckedItems"))
                End If
            Else
                If m_checkedItems IsNot Nothing AndAlso Me.CheckedItems.Contains(item) Then
                    Me.CheckedItems.Remove(item)
                    OnPropertyChanged(New PropertyChangedEventArgs("CheckedItems"))
                End If
            End If
        End If
    End Sub

End Class
