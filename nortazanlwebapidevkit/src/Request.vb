Imports System.Windows.Documents

''' <summary>
''' Holds one endpoint's settings plus the last JSON sent and received. Endpoint is used as a path
''' segment (see Boilerrooms).
''' </summary>
Public Class Request
    Property Address As Uri
    Property Endpoint As String
    Property HelpLink As String
    Property Sources As List(Of Paragraph)
    Property JSONrequest As String
    Property JSONresponse As String
End Class
