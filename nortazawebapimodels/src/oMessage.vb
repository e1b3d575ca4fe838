' IApiError requires a read-only oErr list plus CreateErrorList. mDebtor is a debtor record whose
' text fields are capped by DataAnnotations attributes.
Imports System.ComponentModel.DataAnnotations

Public Interface IApiError
    ReadOnly Property ex As List(Of oErr)

    Sub CreateErrorList()
End Interface


<CLSCompliant(True)>
Public Class mDebtor
    ''' <summary>
    ''' Debtor Number - Key
    ''' </summary>
    ''' <returns>Integer 6 digits</returns>
    Public Property Number As Integer

    ''' <summary>
    ''' Name1 and Name2 share the same 35-character limit. Like the other caps, it is only checked
    ''' when validation runs.
    ''' </summary>
    <StringLength(35, ErrorMessage:="The Name1 value cannot exceed 35 characters")>
    Public Property Name1 As String
    ''' <summary>
    ''' Only used for customers that are Company
    ''' </summary>
    <StringLength(35, ErrorMessage:="The Name2 value cannot exceed 35 characters")>
    Public Property Name2 As String
    <StringLength(80, ErrorMessage:="The Adress value cannot exceed 80 characters")>
    Public Property Adress As String
    <StringLength(50, ErrorMessage:="The ZipAndCity value cannot exceed 50 characters")>
    Public Property ZipAndCity As String
End Class
