' Renders the technical details of one recorded web API request into a rich text box whenever the
' sub-tab selection changes. The selected sub-tab's header text picks the request from
' SharedValues.Requests, and that tab's content supplies the target box. The document is rebuilt
' from scratch with a documentation link, the address, generated source blocks, and the sent and
' received JSON, each under a styled header from MakeHeader. The JsonFormat setting decides
' whether the JSON is shown pretty-printed or as received.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Documents
Imports System.Windows.Media

Public Class tabJson

#Region "new code"
    Sub New()
        ' Deze aanroep is vereist door het ontwerp.
        InitializeComponent()
        subTab.SelectedIndex = 0
    End Sub
    Public Sub OnTabChange(sender As Object, e As SelectionChangedEventArgs) Handles subTab.SelectionChanged
        ' The header text is the key into SharedValues.Requests, and the tab content must be a
        ' subtabJson whose Content is a RichTextBox, or the casts throw.
        CreateRTF_with_Technical_Info(SharedValues.Requests(CType(subTab.SelectedItem, TabItem).Header.ToString), CType(CType(CType(subTab.SelectedItem, TabItem).Content, subtabJson).Content, RichTextBox))
    End Sub
    Private Sub CreateRTF_with_Technical_Info(myRequest As Request, myRTF As RichTextBox)
        ' A new document is built on every call, so nothing from the previously shown request
        ' survives once it is assigned at the end.
        Dim myFlowDocument = New FlowDocument()
        ' The setting is read once so that the request and response sections are always formatted
        ' the same way.
        Dim boolJson = My.Settings.JsonFormat
        ' WebApi 
        myFlowDocument.Blocks.Add(MakeHeader("URI Documentatie"))
        ' The documentation link is added even when Address is Nothing, so every request shows at
        ' least this section.
        myFlowDocument.Blocks.Add(MakeHyperlink(myRequest.Endpoint, myRequest.HelpLink))
        If Not myRequest.Address Is Nothing Then
            myFlowDocument.Blocks.Add(MakeHeader("URI Adres"))
            myFlowDocument.Blocks.Add(New Paragraph(New Run(myRequest.Address.AbsoluteUri)))
        End If

        ' Source Code Generatie
        If Not myRequest.Sources Is Nothing AndAlso myRequest.Sources.Count > 0 Then
            myFlowDocument.Blocks.Add(MakeHeader("Programmacode"))
            ' Each source entry goes into the document as its own block under the Programmacode
            ' header, in list order.
            For Each mySource In myRequest.Sources
                myFlowDocument.Blocks.Add(mySource)
            Next
        End If

        ' JSON request ?
        If Not String.IsNullOrEmpty(myRequest.JSONrequest) Then
            Dim NewRun As Run
            ' True passes the text through SharedTools.FormatJson; False shows the JSON exactly as
            ' stored.
            If boolJson Then
                NewRun = New Run(SharedTools.FormatJson(myRequest.JSONrequest))
            Else
                NewRun = New Run(myRequest.JSONrequest)
            End If
            ' Explicit size 10, normal weight and normal style keep the JSON body plain and set
            ' apart from the 13-point bold italic headers.
            NewRun.FontSize = 10
            NewRun.FontWeight = FontWeights.Normal
            NewRun.FontStyle = FontStyles.Normal
            myFlowDocument.Blocks.Add(MakeHeader("JSON Request (verstuurd)"))
            myFlowDocument.Blocks.Add(New Paragraph(NewRun))
        End If
        ' The response section has the same shape; either section is left out when its text is
        ' Nothing or empty.
        If Not String.IsNullOrEmpty(myRequest.JSONresponse) Then
            Dim NewRun As Run
            If boolJson Then
                NewRun = New Run(SharedTools.FormatJson(myRequest.JSONresponse))
            Else
                NewRun = New Run(myRequest.JSONresponse)
            End If
            NewRun.FontSize = 10
            NewRun.FontWeight = FontWeights.Normal
            NewRun.FontStyle = FontStyles.Normal
            myFlowDocument.Blocks.Add(MakeHeader("JSON Response (ontvangen)"))
            myFlowDocument.Blocks.Add(New Paragraph(NewRun))
        End If
        myRTF.Document = myFlowDocument
    End Sub
    Private Function MakeHeader(myTitel As String) As Paragraph
        ' Both colours share the RGB value 80C342; the background adds alpha 06, which is 6 of 255
        ' or about 2 percent opacity, giving only a faint tint behind the green title.
        Return New Paragraph(New Run(myTitel) With {.FontSize = 13, .FontStyle = FontStyles.Italic, .FontWeight = FontWeights.Bold, .Foreground = New BrushConverter().ConvertFrom("#80C342")}) With {.Background = New BrushConverter().ConvertFrom("#0680C342")}
    End Function
    Private Function MakeHyperlink(MyEndpoint As String, MyHelp As String) As Paragraph
        ' Endpoint and help link are resolved against DefaultBaseURI, and an absolute value replaces
        ' the base. The link shows the endpoint address but opens the help page.
        MyEndpoint = New Uri(New Uri(My.Settings.DefaultBaseURI), MyEndpoint).AbsoluteUri
        Dim myNavigateUri = New Uri(New Uri(My.Settings.DefaultBaseURI), MyHelp)
        ' The visible text is the resolved endpoint, but NavigateUri points to the help page.
        Dim myHyperLink = New Hyperlink(New Run(MyEndpoint)) With {.NavigateUri = myNavigateUri, .IsEnabled = True, .ToolTip = "Specificaties"}
        Dim myParagraph = New Paragraph()
        myParagraph.Inlines.Add(myHyperLink)
        Return myParagraph
    End Function
#End Region

End Class
