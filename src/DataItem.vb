' Holds one checkable entry with its display text and a reference to the collection that holds it.
' The IsChecked and Text setters raise PropertyChanged only when the value really changes, and
' DataItemCollection depends on the IsChecked notice to keep its checked list current.
Option Strict On
Option Explicit On

Public Class DataItem
    Inherits NotifyPropertyChanged

    Private m_text As String
    Public Property IsChecked As Boolean
        Get
            Return Me.m_isChecked
        End Get
        Set(value As Boolean)
            If Me.m_isChecked <> value Then
                Me.m_isChecked = value
                OnPropertyChanged("IsChecked")
            End If
        End Set
    End Property
    Private m_isChecked As Boolean

    Public Property Text As String
        Get
            Return Me.m_text
        End Get
        Set(value As String)
            If Me.m_text <> value Then
                Me.m_text = value
                OnPropertyChanged("Text")
            End If
        End Set
    End Property

    Private m_Owner As DataItemCollection
    Public Property Owner As DataItemCollection
        Get
            Return Me.m_Owner
        End Get
        Private Set(value As DataItemCollection)
            Me.m_Owner = value
        End Set
    End Property

    ''' <summary>
    ''' Owner has a private setter, so the collection sets it through SetOwner when the item is
    ''' added and through ClearOwner when the item is released.
    ''' </summary>
    Public Sub SetOwner(owner As DataItemCollection)
        Me.Owner = owner
    End Sub

    Public Sub ClearOwner()
        Me.Owner = Nothing
    End Sub

End Class
