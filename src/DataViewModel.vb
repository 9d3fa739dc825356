' Supplies the page's data: a DataItemCollection that the constructor fills with three unchecked
' items, "Item 1" to "Item 3". DataItems can only be replaced from inside this class.
Option Strict On
Option Explicit On


Public Class DataViewModel
    Inherits NotifyPropertyChanged

    Private m_DataItems As DataItemCollection
    Public Property DataItems As DataItemCollection
        Get
            Return Me.m_DataItems
        End Get
        Private Set(value As DataItemCollection)
            Me.m_DataItems = value
        End Set
    End Property

    Public Sub New()
        Me.DataItems = New DataItemCollection
        Me.DataItems.Add(New DataItem With {.Text = "Item 1"})
        Me.DataItems.Add(New DataItem With {.Text = "Item 2"})
        Me.DataItems.Add(New DataItem With {.Text = "Item 3"})
    End Sub
End Class
