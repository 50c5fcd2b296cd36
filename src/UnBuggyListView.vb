' A ListView with optimized double buffering switched on at construction.
Imports System.Windows.Forms

Public Class UnBuggyListView
    Inherits ListView

    Public Sub New()
        SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
    End Sub

End Class
