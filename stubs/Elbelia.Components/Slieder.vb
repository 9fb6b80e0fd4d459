' Stand-in for the maker's tab slider component (not shipped): four panels, one shown at a time.
Namespace Slieder

    Public Class SliederCancelEventArgs
        Inherits System.ComponentModel.CancelEventArgs

        Public ReadOnly currentIndex As Integer
        Public ReadOnly targetIndex As Integer

        Public Sub New(ByVal currentIndex As Integer, ByVal targetIndex As Integer)
            Me.currentIndex = currentIndex
            Me.targetIndex = targetIndex
        End Sub
    End Class

    Public Class SliederPrepareEventArgs
        Inherits EventArgs
    End Class

    ''' <summary>
    ''' Shows one of its panels at a time: all fill the slider and the selected one lies on top, so
    ''' the others keep their state (a drop-down panel on a tab not shown still counts as visible).
    ''' A change of tab is announced by panelChanging, which may cancel it, and followed by
    ''' panelPrepare with the new tab index as sender. The first tab shown, SELECT_DEVICE, is
    ''' prepared when the control is created.
    ''' </summary>
    Public Class Slieder
        Inherits UserControl

        Public Enum TTabSelection
            SELECT_DEVICE = 1
            SELECT_FILE = 2
            dataTab = 2
            DOWNLOAD = 3
        End Enum

        Public ReadOnly collapsablePanel1 As New Panel
        Public ReadOnly collapsablePanel2 As New Panel
        Public ReadOnly collapsablePanel3 As New Panel
        Public ReadOnly collapsablePanel4 As New Panel
        Public Property ChangeOnClick As Boolean
        Public Property faderSpeed As Double

        Private currentTab As Integer = -1

        Public Event panelChanging(ByVal sender As Object, ByRef args As SliederCancelEventArgs)
        Public Event panelPrepare(ByVal sender As Object, ByVal e As SliederPrepareEventArgs)

        Public Sub New()
            Controls.AddRange(New Control() {collapsablePanel4, collapsablePanel3, collapsablePanel2, collapsablePanel1})
        End Sub

        Private ReadOnly Property Panels As Panel()
            Get
                Return {collapsablePanel1, collapsablePanel2, collapsablePanel3, collapsablePanel4}
            End Get
        End Property

        Public ReadOnly Property selectedTab As Panel
            Get
                Return If(currentTab < 0, Nothing, Panels(currentTab))
            End Get
        End Property

        Public Sub FadeToTab(ByVal target As TTabSelection)
            Dim args As New SliederCancelEventArgs(currentTab, target)
            RaiseEvent panelChanging(selectedTab, args)
            If Not args.Cancel Then ShowTab(target)
        End Sub

        Private Sub ShowTab(ByVal index As Integer)
            currentTab = index
            Panels(index).BringToFront()
            RaiseEvent panelPrepare(index, New SliederPrepareEventArgs)
        End Sub

        Protected Overrides Sub OnCreateControl()
            MyBase.OnCreateControl()
            If currentTab < 0 Then ShowTab(TTabSelection.SELECT_DEVICE)
        End Sub
    End Class

End Namespace
