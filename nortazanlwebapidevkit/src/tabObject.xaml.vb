' Shows one building's details and its parcels, and records move and name edits for a parcel's
' current occupant. Setting selectedObject to a different instance fills the label and address box
' and loads the parcels through Tenants. Each menu handler places an edit dialog near the relevant
' row or the mouse. When the dialog is confirmed, it appends a Mutatie to SharedValues.Mutaties,
' then recalculates costs and refreshes ucMutaties. grdPercelen.Tag carries the most recently
' detailed row between the grid event and the menu handlers.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

Public Class tabObject
    Implements ITabitem

#Region "new code"
    Private _selectedObject As ObjectPand
    Sub New()
        ' Deze aanroep is vereist door het ontwerp.
        InitializeComponent()
    End Sub
    Public Property selectedObject As ObjectPand Implements ITabitem.selectedObject
        Get
            Return _selectedObject
        End Get
        Set
            ' The comparison is by reference, so assigning the same instance again skips the
            ' reload.
            If value Is _selectedObject Then Exit Property
            _selectedObject = value
            PropertyChanged(_selectedObject)
        End Set
    End Property

    Public Sub PropertyChanged(cPand As ObjectPand) Implements ITabitem.PropertyChanged
        lblObject.Content = "Object" & Space(1) & cPand.Id
        txtAdressen.Text = SharedTools.ParseStreets(cPand.Streets, cPand.City)
        Dim myTenants As New Tenants() With {.pDataView = SharedValues.DataWindow}
        ' When Percelen is Nothing, the tenants are requested by building Id with the API key;
        ' otherwise the existing Percelen list is bound directly.
        If cPand.Percelen Is Nothing Then
            myTenants.GetTenants(SharedValues.ApiKey, cPand.Id)
        Else
            myTenants.Binding(cPand.Percelen)
        End If
    End Sub

    Friend Sub mnuMove_Click(sender As Object, e As RoutedEventArgs)
        Dim mySelection As ObjectPerceel = grdPercelen.SelectedItem
        Dim myPos As Point
        ' Nothing is edited without a selected parcel that has a current occupant.
        If mySelection Is Nothing OrElse mySelection.HuidigeBewoner Is Nothing Then
            Return
        ElseIf CType(sender, MenuItem).Name = "mnuEditMove" Then
            grdPercelen.ScrollIntoView(grdPercelen.SelectedItem)
            ' Tag holds the row whose details loaded most recently; until one has loaded, the
            ' grid's top-left corner is used.
            If TypeOf (grdPercelen.Tag) Is DataGridRow Then
                Dim myRow As DataGridRow = grdPercelen.Tag
                myPos = myRow.PointToScreen(New Point(0, 0))
            Else
                myPos = grdPercelen.PointToScreen(New Point(0, 0))
            End If
        Else
            myPos = Me.PointToScreen(Mouse.GetPosition(Me))
        End If
        Dim myDialog As New Edit_Move(mySelection)
        SharedTools.PositionDialog(myDialog, myPos)

        ' ShowDialog returns a nullable Boolean, and both False and Nothing skip recording the
        ' change.
        If myDialog.ShowDialog Then
            SharedValues.Mutaties.Add(New Mutatie(mySelection, myDialog))
            RefreshMutaties()
        End If
        myDialog.Close()
    End Sub
    Friend Sub mnuEditName_Click(sender As Object, e As RoutedEventArgs)
        Dim mySelection As ObjectPerceel = grdPercelen.SelectedItem
        Dim myPos As Point
        ' Unlike the move handler, this one also returns for a vacant occupant (Leegstand).
        If mySelection Is Nothing OrElse mySelection.HuidigeBewoner Is Nothing OrElse mySelection.HuidigeBewoner.Leegstand Then
            Return
        ElseIf CType(sender, MenuItem).Name = "mnuEditName" Then
            grdPercelen.ScrollIntoView(grdPercelen.SelectedItem)
            If TypeOf (grdPercelen.Tag) Is DataGridRow Then
                Dim myRow As DataGridRow = grdPercelen.Tag
                myPos = myRow.PointToScreen(New Point(0, 0))
            Else
                myPos = grdPercelen.PointToScreen(New Point(0, 0))
            End If
        Else
            myPos = Me.PointToScreen(Mouse.GetPosition(Me))
        End If
        Dim myDialog As New Edit_Name(mySelection)
        SharedTools.PositionDialog(myDialog, myPos)

        If myDialog.ShowDialog Then
            SharedValues.Mutaties.Add(New Mutatie(mySelection, myDialog))
            RefreshMutaties()
        End If
        myDialog.Close()
    End Sub
    Private Sub RefreshMutaties()
        Dim myCalculation As New Mutations
        ' The cost calculation runs before the refresh, so ucMutaties is redrawn after
        ' SendCostCalc has returned.
        myCalculation.SendCostCalc(SharedValues.ApiKey, True)
        ucMutaties.Refresh()
    End Sub
    Private Sub grdPercelen_LoadingRowDetails(sender As Object, e As DataGridRowDetailsEventArgs) Handles grdPercelen.LoadingRowDetails
        ' Storing the row here lets the menu handlers position their dialog at this row's screen
        ' location.
        grdPercelen.Tag = e.Row
    End Sub
#End Region

End Class
