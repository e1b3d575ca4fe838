Public Class About

    Public Sub New()

        InitializeComponent()

        Dim myAppInfo As Microsoft.VisualBasic.ApplicationServices.AssemblyInfo = My.Application.Info

        Me.Title = "nortaza " + If(My.Settings.DemoMode, "WebAPI Demo ", "Objectbeheer ") + myAppInfo.Version.Major.ToString() + "." + myAppInfo.Version.Minor.ToString()

        txtInfo.Text = myAppInfo.ProductName + " v" + myAppInfo.Version.Major.ToString() + "." + myAppInfo.Version.Minor.ToString() + "." + myAppInfo.Version.Build.ToString() + vbNewLine
        txtInfo.Text += If(My.Settings.DemoMode, "Demo mode", "Production mode") + vbNewLine + vbNewLine + vbNewLine
        txtInfo.Text += "API-Key: " + My.Settings.ApiKey.ToLower + vbNewLine
        txtInfo.Text += "API-Uri: " + My.Settings.DefaultBaseURI.ToLower.ToString() + vbNewLine + vbNewLine
        ' A build number of 0 yields an empty string, so only a blank line is added here.
        txtInfo.Text += GetDate(myAppInfo.Version.Build) + vbNewLine

        txtInfo.Text += "Assembly: " + myAppInfo.AssemblyName + vbNewLine
        txtInfo.Text += ".NET Framework: " + SharedTools.GetFrameworkVersion() + vbNewLine
        txtInfo.Text += vbNewLine + myAppInfo.Copyright

    End Sub

    ''' <summary>
    ''' Counts the build number as days after 1 January 2000, so build 10 gives 11 January 2000 in
    ''' the current culture's long date format.
    ''' </summary>
    Private Function GetDate(buildnr As Integer) As String

        Dim myStartDateTime As DateTime

        ' Basisdatum instellen
        myStartDateTime = New DateTime(2000, 1, 1)

        ' Datum toevoegen
        If buildnr = 0 Then

            Return String.Empty

        Else

            Return "Release Datum: " & myStartDateTime.AddDays(buildnr).ToLongDateString

        End If

    End Function

    Private Sub Close_button() Handles btnClose.Click

        Me.Close()

    End Sub

End Class
