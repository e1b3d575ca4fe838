Public Class tabLocatie
    Implements ITabitem
#Region "new code"
    Private _selectedObject As ObjectPand
    Private _selectedUrlMask As String
    Sub New()
        ' Deze aanroep is vereist door het ontwerp.
        InitializeComponent()
    End Sub
    Public Property selectedObject As ObjectPand Implements ITabitem.selectedObject
        Get
            Return _selectedObject
        End Get
        Set
            _selectedObject = value
            ' There is no equality check here, so setting the same building again still reloads
            ' the map.
            PropertyChanged(_selectedObject)
        End Set
    End Property
    Public Property selectedUrlMask As String
        Get
            ' The mask is resolved once and cached: an explicit value wins, then My.Settings.Map,
            ' then SharedValues.urlGM when both are empty.
            If String.IsNullOrEmpty(_selectedUrlMask) AndAlso String.IsNullOrEmpty(My.Settings.Map) Then
                _selectedUrlMask = SharedValues.urlGM
            ElseIf String.IsNullOrEmpty(_selectedUrlMask) Then
                _selectedUrlMask = My.Settings.Map
            End If
            Return _selectedUrlMask
        End Get
        Set(value As String)
            _selectedUrlMask = value
        End Set
    End Property

    Private Sub PropertyChanged(cPand As ObjectPand) Implements ITabitem.PropertyChanged
        lblLocatie.Content = "Locatie (" & (cPand.Boiler.GeoLocation.Latitude.ToString() & ", " & cPand.Boiler.GeoLocation.Longitude.ToString()) & ")"

        ' ToString follows the current culture, so under a comma-decimal culture 52,37 becomes
        ' 52.37 for use in the URL.
        Dim myLat = cPand.Boiler.GeoLocation.Latitude.ToString().Replace(",", ".")
        Dim myLong = cPand.Boiler.GeoLocation.Longitude.ToString().Replace(",", ".")

        ' After substitution, the mask must form an absolute URI, or the Uri constructor throws.
        Dim urlMask = New System.Uri(selectedUrlMask.Replace("{lat}", myLat).Replace("{long}", myLong))
        wbMap.Navigate(urlMask)
    End Sub
#End Region

End Class
