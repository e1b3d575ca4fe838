' A WPF window that shows a debtor's objects in a grid, with tabs whose user controls display the
' selected object. The constructor builds the title from the application version, parses the API
' key from settings, publishes the window and key through SharedValues and restores the saved
' window geometry. On Loaded, Boilerrooms and Notas helpers are given this window and start
' fetching data with the key. Selecting a row updates which tabs are visible and passes the object
' to the active tab's control. Menu items either select tabs or forward to actions on ucObject,
' and closing saves the geometry to settings.
Imports System.ComponentModel
Imports System.Windows.Markup
Imports nortaza.web.api.models
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

Public Class DataView
    Dim apiKeyGuid As Guid
    Dim cDebtor As mDebtor
    Dim lObjectPand As List(Of ObjectPand)

    Sub New(paramDebtor As mDebtor)
        InitializeComponent()
        Dim appInfo = My.Application.Info
        ' Only major and minor are always shown, so version 2.3.0 gives "Objectbeheer 2.3" while
        ' 2.3.5 gives "Objectbeheer 2.3.5".
        Me.Title = If(My.Settings.DemoMode, "WebAPI Demo ", "Objectbeheer ") + appInfo.Version.Major.ToString + "." + appInfo.Version.Minor.ToString
        If appInfo.Version.Build > 0 Then
            Me.Title = Me.Title + "." + appInfo.Version.Build.ToString
        End If
        appInfo = Nothing

        cDebtor = paramDebtor
        ' Guid.Parse throws if the ApiKey setting is not a valid GUID, so the window cannot be
        ' built without one.
        apiKeyGuid = Guid.Parse(My.Settings.ApiKey)
        ' The window is its own DataContext, so XAML bindings resolve against its members.
        Me.DataContext = Me

        ' Set in the constructor so that other code can reach the window and key through
        ' SharedValues before Loaded fires.
        SharedValues.DataWindow = Me
        SharedValues.ApiKey = apiKeyGuid

        Companyname.Text = cDebtor.Name1 & " [" & cDebtor.Number & "], " & SharedTools.StripCity(cDebtor.ZipAndCity)
        Email.Text = My.Settings.Email.ToLower
        Header.Text = If(My.Settings.DemoMode, "WebAPI Demonstratie", "Objectbeheer")
        mnuJsonTab.IsChecked = My.Settings.JsonFormat
        If My.Settings.ScreenMax Then
            Me.WindowState = WindowState.Maximized
        Else
            Me.Width = My.Settings.ScreenWidth
            Me.Height = My.Settings.ScreenHeight
            ' A ScreenTop of -1 or lower means there is no saved position, so the window is
            ' centred over the login window. For example, a login window at Top 100 with Height
            ' 600 and this window at 400 high gives Top 100 + (600-400)/2 = 200.
            If My.Settings.ScreenTop > -1 Then
                Me.Top = My.Settings.ScreenTop
                Me.Left = My.Settings.ScreenLeft
            Else
                Me.Top = SharedValues.LoginWindow.Top + ((SharedValues.LoginWindow.Height - Me.Height) / 2)
                Me.Left = SharedValues.LoginWindow.Left + ((SharedValues.LoginWindow.Width - Me.Width) / 2)
            End If
        End If
    End Sub

    Private Sub OnLoaded() Handles Me.Loaded
        ' Loading starts on Loaded, after the constructor has parsed apiKeyGuid.
        Dim cBoiler As New Boilerrooms With {.pDataView = Me}
        Dim cNotas As New Notas With {.pDataView = Me}
        cBoiler.GetBoilerRooms(apiKeyGuid)
        cNotas.GetBills(apiKeyGuid, My.Settings.DemoMode)
    End Sub

    Private Sub OnSelectionChange(sender As Object, e As SelectionChangedEventArgs) Handles grdObjects.SelectionChanged
        Dim tObjectpand = CType(grdObjects.SelectedItem, ObjectPand)
        ' Boiler and Statistiek tabs are collapsed on every selection change. Locatie is shown
        ' only when the object has a boiler with a GeoLocation, and the menu items mirror each
        ' tab's visibility.
        BoilerTab.Visibility = Visibility.Collapsed
        StatistiekTab.Visibility = Visibility.Collapsed
        LocatieTab.Visibility = If(tObjectpand IsNot Nothing AndAlso tObjectpand.Boiler IsNot Nothing AndAlso tObjectpand.Boiler.GeoLocation IsNot Nothing, Visibility.Visible, Visibility.Collapsed)
        mnuBoilerTab.Visibility = BoilerTab.Visibility
        mnuLocatieTab.Visibility = LocatieTab.Visibility
        mnuStatistiekTab.Visibility = StatistiekTab.Visibility
        ' When the active tab has just been hidden, the tab control is moved to the first tab and
        ' the direct refresh below is skipped.
        If cTabs.SelectedItem IsNot Nothing AndAlso CType(cTabs.SelectedItem, TabItem).Visibility = Visibility.Collapsed Then
            cTabs.SelectedIndex = 0
            Exit Sub
        End If
        ' Passing cTabs as the sender with no event args refreshes the current tab's control for
        ' the newly selected row.
        OnTabChanged(cTabs, Nothing)                          'changeSelected verwerken. 
    End Sub

    Private Sub OnTabChanged(sender As Object, e As SelectionChangedEventArgs)
        If grdObjects.SelectedItem Is Nothing Then Exit Sub
        Dim tTabControl = CType(sender, TabControl),
            cObjectpand = TryCast(grdObjects.SelectedItem, ObjectPand)
        If cObjectpand Is Nothing Then Exit Sub
        ' Tab indexes map to controls in the order 0 object, 1 boiler, 2 location, 3 notas, 4
        ' statistiek. The JSON tab at 5 gets nothing, so reordering tabs in XAML changes which
        ' control receives the object.
        Select Case tTabControl.SelectedIndex
            Case 0
                ucObject.selectedObject = cObjectpand
            Case 1
                ucBoiler.selectedObject = cObjectpand
            Case 2
                ucLocatie.selectedObject = cObjectpand
            Case 3
                ucNotas.selectedObject = cObjectpand
            Case 4
                ucStatistiek.selectedObject = cObjectpand
            Case 5
                'JSON
        End Select
    End Sub

    Private Sub OnMenuButtonClick(sender As Object, e As RoutedEventArgs)
        CType(sender, Button).ContextMenu.IsOpen = True
    End Sub

    Private Sub OnExitClick(sender As Object, e As RoutedEventArgs)
        Close()
    End Sub

    Private Sub MenuItem_SubmenuOpened(sender As Object, e As RoutedEventArgs)
        ' Edit and export items are enabled only on the object tab, following ucObject's export
        ' button and its grid selections. Move shares its condition with rename.
        If ObjectTab.IsSelected Then
            mnuExport.IsEnabled = ucObject.ucMutaties.btnExport.IsEnabled
            mnuEditDel.IsEnabled = (ucObject.ucMutaties.grdMutaties IsNot Nothing AndAlso ucObject.ucMutaties.grdMutaties.SelectedItem IsNot Nothing)
            mnuEditName.IsEnabled = (ucObject.grdPercelen IsNot Nothing AndAlso ucObject.grdPercelen.SelectedItem IsNot Nothing)
            mnuEditMove.IsEnabled = mnuEditName.IsEnabled
        Else
            mnuExport.IsEnabled = False
            mnuEditDel.IsEnabled = False
            mnuEditName.IsEnabled = False
            mnuEditMove.IsEnabled = False
        End If
    End Sub

    Private Sub OnMenuClick(sender As Object, e As RoutedEventArgs)
        ' Dispatch is by MenuItem name, so a menu item whose XAML name matches no case does
        ' nothing.
        Select Case CType(sender, MenuItem).Name
            Case "mnuObjectTab"
                ObjectTab.IsSelected = True
            Case "mnuNotaTab"
                NotasTab.IsSelected = True
            Case "mnuBoilerTab"
                BoilerTab.IsSelected = True
            Case "mnuGMTab"
                ' Each map item passes a different URL mask from SharedValues to
                ' LocationTabChanged.
                LocationTabChanged(SharedValues.urlGM)
            Case "mnuBMTab"
                LocationTabChanged(SharedValues.urlBM)
            Case "mnuYMTab"
                LocationTabChanged(SharedValues.urlYM)
            Case "mnuOMTab"
                LocationTabChanged(SharedValues.urlOM)
            Case "mnuGSTab"
                LocationTabChanged(SharedValues.urlGS)
            Case "mnuBSTab"
                LocationTabChanged(SharedValues.urlBS)
            Case "mnuYSTab"
                LocationTabChanged(SharedValues.urlYS)
            Case "mnuStatistiekTab"
                StatistiekTab.IsSelected = True
            Case "mnuJsonTab"
                ' The check state is stored before the JSON tab is selected and refreshed.
                My.Settings.JsonFormat = mnuJsonTab.IsChecked
                JsonTab.IsSelected = True
                ucJson.OnTabChange(Nothing, Nothing)
            Case "mnuEditName"
                ucObject.mnuEditName_Click(sender, e)
            Case "mnuEditMove"
                ucObject.mnuMove_Click(sender, e)
            Case "mnuExport"
                ucObject.ucMutaties.btnExport_Click(sender, e)
            Case "mnuEditDel"
                ucObject.ucMutaties.grdMutaties_Delete()
        End Select
    End Sub

    Private Sub Window_Closing(sender As Object, e As CancelEventArgs)
        ' These values are what the constructor reads back on the next start.
        My.Settings.ScreenMax = (Me.WindowState = WindowState.Maximized)
        My.Settings.ScreenTop = Me.Top
        My.Settings.ScreenLeft = Me.Left
        My.Settings.ScreenWidth = Me.Width
        My.Settings.ScreenHeight = Me.Height
        My.Settings.Save()
    End Sub

    Private Sub LocationTabChanged(mapURL As String)
        ' The mask is set before the object so that the control already has it when the object
        ' arrives. The Map setting is persisted only by the Save on closing.
        ucLocatie.selectedUrlMask = mapURL
        ucLocatie.selectedObject = CType(grdObjects.SelectedItem, ObjectPand)
        My.Settings.Map = mapURL
        If Not LocatieTab.IsSelected Then LocatieTab.IsSelected = True
    End Sub

    Private Sub AboutDialogShow()
        Dim cAbout As New About With {
            .ShowInTaskbar = False,
            .Owner = Me,
            .WindowStartupLocation = WindowStartupLocation.CenterOwner
        }
        cAbout.ShowDialog()
    End Sub

    Private Sub OnKeyDown(sender As Object, e As KeyEventArgs)
        ' Up and Down step the grid selection within its bounds, which raises OnSelectionChange.
        ' With no selection (index -1), Down selects the first row, while Up at index 0 does
        ' nothing.
        If e.Key = Key.Down Then
            If grdObjects.SelectedIndex < grdObjects.Items.Count - 1 Then grdObjects.SelectedIndex += 1
        ElseIf e.Key = Key.Up Then
            If grdObjects.SelectedIndex > 0 Then grdObjects.SelectedIndex -= 1
        End If
    End Sub

End Class
