Option Strict On
Option Explicit On

Imports System.Windows

Partial Public Class Application
    Inherits System.Windows.Application

    ''' <summary>
    ''' Opens the program's one window, whose content is a New MainPage.
    ''' </summary>
    Private Sub Application_Startup(sender As Object, e As StartupEventArgs) Handles Me.Startup
        Dim window As New Window With {.Title = "CheckableCombo", .Content = New MainPage}
        window.Show()
    End Sub

End Class
