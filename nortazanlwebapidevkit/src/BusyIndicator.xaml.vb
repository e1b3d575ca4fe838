Imports System.Windows.Controls

''' <summary>
''' Interaction logic for BusyIndicator.xaml
''' </summary>
Partial Public Class BusyIndicator
    Inherits UserControl
End Class
