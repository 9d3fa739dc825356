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
        ' Each of the two checks added an item to CheckedItems, and each raised one notification.
        Assert.Equal(2, raised)

        items(0).IsChecked = False
        Assert.Equal({"Item 3"}, From item In items.CheckedItems Select item.Text)
        Assert.Equal(3, raised)

        ' Item 3 is already checked and Item 2 already unchecked, so these assignments change
        ' nothing and must raise no notification.
        items(2).IsChecked = True
        items(1).IsChecked = False
        Assert.Equal(3, raised)

        ' Clearing empties CheckedItems, which counts as one more change.
        items.Clear()
        Assert.Equal(4, raised)
    End Sub

    <Fact>
    Public Sub CollectionSetsOwnerAndCheckedItemsOnAddAndReplaceAndClearsThemOnRemoveAndClear()
        Dim items As DataItemCollection = New DataViewModel().DataItems
        Dim removed As DataItem = items(0)
        Dim replaced As DataItem = items(1)
        ' The replacement starts out checked, so it should enter CheckedItems through the replace
        ' alone, with no later IsChecked change.
        Dim replacement As New DataItem With {.Text = "Item 4", .IsChecked = True}
        Assert.Same(items, removed.Owner)
        removed.IsChecked = True
        replaced.IsChecked = True

        items(1) = replacement
        Assert.Same(items, replacement.Owner)
        Assert.Null(replaced.Owner)
        ' Item 4 appears after Item 1 because CheckedItems is expected in the order shown.
        Assert.Equal({"Item 1", "Item 4"}, From item In items.CheckedItems Select item.Text)

        items.Remove(removed)
        Assert.Null(removed.Owner)
        Assert.Equal({"Item 4"}, From item In items.CheckedItems Select item.Text)
        ' Toggling items that have left the collection must not reach CheckedItems, because their
        ' Owner is now Nothing.
        removed.IsChecked = False
        replaced.IsChecked = False
        removed.IsChecked = True
        replaced.IsChecked = True
        Assert.Equal({"Item 4"}, From item In items.CheckedItems Select item.Text)

        ' An item that is already checked when added is counted at once.
        items.Add(New DataItem With {.Text = "Item 5", .IsChecked = True})
        Assert.Equal({"Item 4", "Item 5"}, From item In items.CheckedItems Select item.Text)

        items.Clear()
        Assert.Null(replacement.Owner)
        Assert.Empty(items.CheckedItems)
        ' Items detached by Clear are ignored just as items removed one at a time are.
        replacement.IsChecked = False
        replacement.IsChecked = True
        Assert.Empty(items.CheckedItems)
    End Sub

End Class
