Imports System.Windows.Controls
Imports System.Windows.Input
Public Class Mutaties
  Private Sub Mutaties_Init(sender As Object, e As EventArgs) Handles grdMutaties.Initialized
    'Initialiseer de grdMutate en vul de grid
    grdMutaties.ItemsSource = SharedValues.Mutaties
    IsMutatiesGridEmpty(True)
  End Sub
  ''' <summary>
  ''' Scrolls to the last row and resizes the columns to the current cells.
  ''' </summary>
  Public Sub Refresh()
    grdMutaties.Items.Refresh()
    If grdMutaties.ItemsSource Is Nothing OrElse SharedValues.Mutaties.Count = 0 Then
      'als geen resultaten niets teonen
      lblMutaties.Content = "Mutaties"
      Me.IsMutatiesGridEmpty(True)
    Else
      'Selecteer laatste regel in grid
      grdMutaties.ScrollIntoView(grdMutaties.Items(grdMutaties.Items.Count - 1))
      'Toon aantallen
      lblMutaties.Content = $"{SharedValues.Mutaties.Count.ToString} Mutaties"
      For Each col As DataGridColumn In grdMutaties.Columns
        col.Width = New DataGridLength(1, DataGridLengthUnitType.SizeToCells)
      Next
      Me.IsMutatiesGridEmpty(False)
    End If
  End Sub

  Private Sub grdMutaties_PreviewKeyDown(sender As Object, e As KeyEventArgs)
    'Verwijder rijen uit Mutaties grdMutate met de delete toets
    If e.Key = Key.Delete Then
      grdMutaties_Delete()
    End If
  End Sub

  Friend Sub grdMutaties_Delete()
    'Verwijder rijen uit Mutaties grdMutate met toolbar button
    If SharedValues.Mutaties Is Nothing OrElse SharedValues.Mutaties.Count = 0 OrElse grdMutaties.SelectedItem Is Nothing Then Return
    For Each o In grdMutaties.SelectedItems
      SharedValues.Mutaties.Remove(CType(o, Mutatie))
    Next
    Me.Refresh()
  End Sub

  Friend Sub btnExport_Click(sender As Object, e As Windows.RoutedEventArgs) Handles btnExport.Click
    'Verzend mutaties handmatig naar de API
    If SharedValues.Mutaties Is Nothing OrElse SharedValues.Mutaties.Count = 0 Then Return
    Dim newMutaties As New Mutations With {.pDataView = SharedValues.DataWindow}
    newMutaties.SendCostCalc(SharedValues.ApiKey, False)
  End Sub

  ''' <summary>
  ''' txtEmpty and the grid share one row, so exactly one of them is visible.
  ''' </summary>
  Private Sub IsMutatiesGridEmpty(isEmpty As Boolean)
    ' controleer en zet afwijkende UX
    If isEmpty Then
      txtEmpty.Visibility = Windows.Visibility.Visible
      grdMutaties.Visibility = Windows.Visibility.Hidden
      btnExport.IsEnabled = False
    Else
      txtEmpty.Visibility = Windows.Visibility.Hidden
      grdMutaties.Visibility = Windows.Visibility.Visible
      btnExport.IsEnabled = True
    End If
  End Sub
End Class
