' Declares the WPF application class, which adds no members here.
Imports System.Windows

Public Class Application

End Class
