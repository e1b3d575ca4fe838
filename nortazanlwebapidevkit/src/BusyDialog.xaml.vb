' A small owned window first appears non-modally as a busy indicator, then switches in place to an
' OK message or an error view. Each switch hides the window and reopens it with ShowDialog, so the
' caller blocks until the user closes it. The list and exception error overloads build text for
' the string overload. A LoginWizard owner is disabled while busy, and Window_Closing enables the
' owner again.
Imports System.Windows
Imports System.Windows.Media
Imports nortaza.web.api.models

Public Class BusyDialog

    Public Property currentWindow As Window

    Public Sub New(MessageTitle As String, ByVal Owner As Window)
        InitializeComponent()

        Me.Owner = Owner
        mainTitle.Content = MessageTitle
        Me.Height = 55
        btnClose.Visibility = Visibility.Hidden

        'Temporary workaround to prevent double LoadAuth.xml
        If TypeOf Me.Owner Is LoginWizard Then
            Me.Owner.IsEnabled = False
        End If

        Me.Show()
    End Sub

    ''' <summary>
    ''' Unlike the other constructor, this one neither resizes nor shows the window.
    ''' </summary>
    Public Sub New(ByVal Owner As Window)
        InitializeComponent()
        Me.Owner = Owner
    End Sub

    Public Sub UpdateText(NewText As String, OKbutton As Boolean)
        mainTitle.Content = NewText

        If OKbutton = True Then
            ' Hiding first is needed because ShowDialog throws on a window that is already
            ' visible.
            Me.Hide()
            bi.Visibility = Visibility.Hidden
            imgExport.Visibility = Visibility.Visible
            btnClose.Visibility = Visibility.Visible
            Me.Height = 85
            Me.ShowDialog()
        End If
    End Sub

    Public Sub ShowError(oErrList As List(Of oErr))

        Dim myStr As String = String.Empty
        For Each myoErr As oErr In oErrList

            ' A blank line goes only between entries, so two errors give the first code and text,
            ' a blank line, then the second; an empty list shows an empty message.
            myStr = If(String.IsNullOrEmpty(myStr), String.Empty, myStr + vbCrLf + vbCrLf)
            myStr += "Errorcode: " + myoErr.errNmbr.ToString() + vbCrLf
            myStr += myoErr.errText

        Next

        ShowError(myStr)

    End Sub

    Public Sub ShowError(ex As Exception)

        Dim myStr As String = ex.Message + vbCrLf + ex.StackTrace

        ' Only one level of inner exception is added.
        If Not ex.InnerException Is Nothing Then

            myStr += vbCrLf + vbCrLf
            myStr += ex.InnerException.Message + vbCrLf
            myStr += ex.InnerException.StackTrace

        End If

        ShowError(myStr)

    End Sub

    Public Sub ShowError(errmsg As String)

        Me.Hide()

        imgError.Visibility = Visibility.Visible
        bi.Visibility = Visibility.Hidden
        btnClose.Visibility = Visibility.Visible
        mainTitle.Content = "Foutmelding"
        mainTitle.Foreground = Brushes.DarkRed
        mainTitle.FontWeight = FontWeights.Bold

        Errortext.Text = errmsg
        Errortext.Visibility = Visibility.Visible

        Me.Height = 200

        Me.ShowDialog()

    End Sub

    Private Sub OnClick(sender As Object, e As RoutedEventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub Window_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs)
        Owner.IsEnabled = True
    End Sub


End Class
