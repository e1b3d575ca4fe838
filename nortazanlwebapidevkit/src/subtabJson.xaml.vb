' Opens a clicked hyperlink's target with the system's default handler.
Imports System.Windows
Imports System.Windows.Documents
Public Class subtabJson
  Private Sub Hyperlink_Click(sender As Object, e As RoutedEventArgs)
    Dim link As Hyperlink = CType(sender, Hyperlink)
    Process.Start(link.NavigateUri.ToString())
  End Sub
End Class
