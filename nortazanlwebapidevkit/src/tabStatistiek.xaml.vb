''' <summary>
''' Statistics tab for a selected building: setting selectedObject stores it and calls
''' PropertyChanged, which sets the label to a fixed text without reading anything from the building
''' passed in.
''' </summary>
Public Class tabStatistiek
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
            _selectedObject = value
            PropertyChanged(_selectedObject)
        End Set
    End Property
    Public Sub PropertyChanged(cPand As ObjectPand) Implements ITabitem.PropertyChanged
        lblStatistiek.Content = "Statistiek (under construction)"
    End Sub

#End Region

End Class
