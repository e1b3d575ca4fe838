''' <summary>
''' A tab implementing ITabitem. Assigning selectedObject stores the ObjectPand and calls
''' PropertyChanged, which only sets lblKetelhuis to fixed text and ignores the object it receives.
''' </summary>
Public Class tabBoiler
    Implements ITabitem

    Private _selectedObject As ObjectPand

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Property selectedObject() As ObjectPand Implements ITabitem.selectedObject
        Get
            Return _selectedObject
        End Get
        Set(ByVal Value As ObjectPand)
            _selectedObject = Value
            PropertyChanged(_selectedObject)
        End Set
    End Property

    Public Sub PropertyChanged(ByVal cPand As ObjectPand) Implements ITabitem.PropertyChanged
        lblKetelhuis.Content = "Ketelhuis (under construction)"
    End Sub

End Class
