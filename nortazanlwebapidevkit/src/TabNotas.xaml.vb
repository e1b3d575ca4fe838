' Lists Nota rows in a tab. A left double-click on a row's image writes the selected bill's bytes
' into the user's download folder and opens the file with its associated program. The
' selectedObject property implements the ITabitem hook, and setting it calls PropertyChanged,
' which has no body here.
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.IO
Imports System.Deployment
Public Class tabNotas
  Implements ITabitem

  Private _selectedObject As ObjectPand

  Public Property selectedObject As ObjectPand Implements ITabitem.selectedObject
    Get
      Return _selectedObject
    End Get
    Set(ByVal value As ObjectPand)
      _selectedObject = value
      PropertyChanged(_selectedObject)
    End Set
  End Property

  Public Sub PropertyChanged(ByVal cPand As ObjectPand) Implements ITabitem.PropertyChanged

  End Sub
  Private Sub Image_MouseDown(sender As Object, e As MouseButtonEventArgs)
    'Controleer bestand, bestaat het bestand niet schrijf hem dan naar de download map en open vervolgens het bestand met zn default programma
    If e.ChangedButton = MouseButton.Left AndAlso e.ClickCount = 2 Then
      Dim Row As Nota = CType(grdNotas.SelectedItem, Nota)
      Dim dirInfo As DirectoryInfo = SharedTools.GetDownloadFolder()
      ' Normalising the folder and ending it with a separator makes the later StartsWith test
      ' match only paths inside the folder, and not a sibling folder whose name merely starts the
      ' same way.
      Dim baseDir As String = Path.GetFullPath(dirInfo.FullName).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar) & Path.DirectorySeparatorChar
      Dim filename As String = Path.GetFullPath(Path.Combine(baseDir, Row.NotaNaam))
      If Row.NotaData Is Nothing Then
        Return
      ElseIf Not filename.StartsWith(baseDir, StringComparison.OrdinalIgnoreCase) Then
        Return
      Else
        If ReadyToSaveFile(filename) Then
          File.WriteAllBytes(filename, Row.NotaData)
          Process.Start(filename)
        End If
      End If
    Else
      Return
    End If
  End Sub
  ''' <summary>
  ''' Deletes any existing file of that name first. If the delete fails, for example because the
  ''' file is open elsewhere, it returns False and nothing is written or opened.
  ''' </summary>
  Private Function ReadyToSaveFile(bestand As String) As Boolean
    ' verwijder eventueel oud bestand op downloaddir
    Try
      If File.Exists(bestand) Then
        File.Delete(bestand)
      End If
      Return True
    Catch ex As Exception
      Return False
    End Try
  End Function
End Class
