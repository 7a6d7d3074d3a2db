' Stand-in for Janus.Windows.Ribbon: OfficeFormAdorner (form frame styling, nothing to draw here) and LabelCommand.
Imports System.ComponentModel

Namespace Janus.Windows.Ribbon

    Public Class OfficeFormAdorner
        Inherits Component
        Implements ISupportInitialize
        Public Property Form As Form
        Public Sub New(ByVal container As IContainer)
            If container IsNot Nothing Then container.Add(Me)
        End Sub
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class LabelCommand
        Inherits Component
        Public Property Key As String
        Public Property Name As String
        Public Property ImageKey As String
    End Class

End Namespace
