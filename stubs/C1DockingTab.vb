' Stand-in for the ComponentOne DockingTab control, which no package registry serves here: only the members AP213 calls.
Imports System.Collections.Generic
Imports System.ComponentModel

Namespace C1.Win.C1Command

    Public Enum TabStyleEnum
        Classic = 0
        Office2007 = 1
    End Enum

    Public Enum VisualStyle
        Custom = 0
        Office2010Black = 1
    End Enum

    ''' <summary>A TabControl whose pages can be hidden; TabPages(index) counts pages in the order they were added.</summary>
    Public Class C1DockingTab
        Inherits TabControl
        Implements ISupportInitialize

        Private ReadOnly mPages As New List(Of C1DockingTabPage)

        Public Property TabsSpacing As Integer
        Public Property TabStyle As TabStyleEnum
        Public Property VisualStyleBase As VisualStyle

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        ''' <summary>The page added index-th, shown or hidden.</summary>
        Public Shadows ReadOnly Property TabPages(index As Integer) As C1DockingTabPage
            Get
                Return mPages(index)
            End Get
        End Property

        Protected Overrides Sub OnControlAdded(e As ControlEventArgs)
            MyBase.OnControlAdded(e)
            Dim page As C1DockingTabPage = TryCast(e.Control, C1DockingTabPage)
            If page IsNot Nothing AndAlso Not mPages.Contains(page) Then
                mPages.Add(page)
                page.Owner = Me
            End If
        End Sub

        ''' <summary>Removes the page's tab, or puts it back at its place among the shown pages.</summary>
        Friend Sub ShowPage(page As C1DockingTabPage, show As Boolean)
            If Not show Then
                MyBase.TabPages.Remove(page)
            ElseIf Not MyBase.TabPages.Contains(page) Then
                Dim at As Integer = 0
                For Each p In mPages
                    If p Is page Then Exit For
                    If MyBase.TabPages.Contains(p) Then at += 1
                Next
                MyBase.TabPages.Insert(at, page)
            End If
        End Sub

    End Class

    Public Class C1DockingTabPage
        Inherits TabPage

        Private mTabVisible As Boolean = True
        Friend Owner As C1DockingTab

        Public Property CaptionText As String = ""

        ''' <summary>False removes the tab from the owning C1DockingTab; True puts it back.</summary>
        Public Property TabVisible As Boolean
            Get
                Return mTabVisible
            End Get
            Set(value As Boolean)
                mTabVisible = value
                If Owner IsNot Nothing Then Owner.ShowPage(Me, value)
            End Set
        End Property

    End Class

End Namespace
