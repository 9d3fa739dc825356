' Builds the page and binds its root layout to a new view model.
Option Strict On
Option Explicit On

Imports System.Windows.Controls

Partial Public Class MainPage
    Inherits UserControl

    Public Sub New()
        InitializeComponent()
        Me.LayoutRoot.DataContext = New DataViewModel
    End Sub

End Class
