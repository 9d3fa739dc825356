' Base class that lets a subclass announce a changed property by name through OnPropertyChanged,
' which raises the INotifyPropertyChanged event with the instance as sender.
Option Strict On
Option Explicit On

Imports System.ComponentModel

Public Class NotifyPropertyChanged
    Implements INotifyPropertyChanged

    Public Event PropertyChanged(sender As Object, e As PropertyChangedEventArgs) Implements INotifyPropertyChanged.PropertyChanged
    Public Event PropertyChanged1(sender As Object, e As PropertyChangedEventArgs)

    Protected Overridable Sub OnPropertyChanged(propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub

End Class
