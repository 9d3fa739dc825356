' Turns a sequence of DataItem objects into one display string by joining their Text values with a
' comma and a space, for a one-way binding; converting back returns a new plain object, not a
' list.
Option Strict On
Option Explicit On

Imports System.Windows.Data
Imports System.Globalization

Public Class CommaSeparatedConverter
    Implements IValueConverter

    Public Function Convert(ByVal value As Object, ByVal targetType As System.Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.Convert
        Dim list As IEnumerable(Of DataItem) = TryCast(value, IEnumerable(Of DataItem))
        ' Items keep their order, so items with Text "Item 1" and "Item 3" give "Item 1, Item 3",
        ' and an empty sequence gives an empty string.
        Return String.Join(", ", (From item In list Select item.Text).ToArray)
    End Function

    Public Function ConvertBack(ByVal value As Object, ByVal targetType As System.Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.ConvertBack
        Return New Object
    End Function

End Class
