' Stand-in for the ComponentOne SizerLight component, which no package registry serves here: only the members AP213 calls. It does no layout.
Imports System.Collections.Generic
Imports System.ComponentModel

Namespace C1.Win.C1Sizer

    Public Class C1SizerLight
        Inherits Component
        Implements ISupportInitialize

        Private ReadOnly mAutoResize As New Dictionary(Of Form, Boolean)

        Public Property Enabled As Boolean = True
        Public Property ResizeFonts As Boolean = True

        Public Sub New()
        End Sub

        Public Sub New(container As IContainer)
            container.Add(Me)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Public Sub SetAutoResize(form As Form, value As Boolean)
            mAutoResize(form) = value
        End Sub

    End Class

End Namespace
