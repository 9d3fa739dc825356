Option Strict On
Option Explicit On

Imports System.ComponentModel
Imports Xunit

''' <summary>
''' Drives the DataItems that a New DataViewModel holds, as the page's check boxes do.
''' </summary>
Public Class DataItemCollectionTests

    <Fact>
    Public Sub CheckingItemsFillsCheckedItemsAndRaisesCheckedItems()
        Dim items As DataItemCollection = New DataViewModel().DataItems
        Dim raised As Integer = 0
        AddHandler DirectCast(items, INotifyPropertyChanged).PropertyChanged,
            Sub(sender, e)
                If e.PropertyName = "CheckedItems" Then raised += 1
            End Sub

        items(0).IsChecked = True
        items(2).IsChecked = True
        Assert.Equal({"Item 1", "Item 3"}, From item In items.CheckedItems Select item.Text)
        Assert.Equal(2, raised)

        items(0).IsChecked = False
        Assert.Equal({"Item 3"}, From item In items.CheckedItems Select item.Text)
        Assert.Equal(3, raised)

        items(2).IsChecked = True
        items(1).IsChecked = False
        Assert.Equal(3, raised)
    End Sub

    <Fact>
    Public Sub CollectionSetsOwnerOnAddAndReplaceAndClearsItOnRemoveAndClear()
        Dim items As DataItemCollection = New DataViewModel().DataItems
        Dim removed As DataItem = items(0)
        Dim replacement As New DataItem With {.Text = "Item 4"}
        Assert.Same(items, removed.Owner)

        items(1) = replacement
        Assert.Same(items, replacement.Owner)

        items.Remove(removed)
        Assert.Null(removed.Owner)
        removed.IsChecked = True
        Assert.Empty(items.CheckedItems)

        items.Clear()
        Assert.Null(replacement.Owner)
        replacement.IsChecked = True
        Assert.Empty(items.CheckedItems)
    End Sub

End Class
