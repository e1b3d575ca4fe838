' Defines the tenant portal response. PortalTenantsResponse holds mCuTenants entries, and each
' entry pairs the zip and home number parts inherited from mCu, sent as zn/za/hn/ha, with its
' mTenant records. mTenant adds DataAnnotations length limits and period dates.
Imports System.ComponentModel.DataAnnotations

Namespace TenantPortal


    <CLSCompliant(True)>
    Public Class PortalTenantsResponse
        Public Property ex As List(Of oErr)
        ''' <summary>
        ''' Starts as an empty list, so callers can Add to it without a null check.
        ''' </summary>
        Public Property Tenants As New List(Of mCuTenants)
    End Class

    <CLSCompliant(True)>
    Public Class mCuTenants
        Inherits mCu

        ''' <summary>
        ''' This list is not initialised, unlike the response's list, so it is Nothing until
        ''' assigned.
        ''' </summary>
        Public Property Tenants As List(Of mTenant)
    End Class


    <CLSCompliant(True)>
    Public Class mCu
        <Newtonsoft.Json.JsonProperty("zn")>
        Public Property ZipNumeric As Integer
        <Newtonsoft.Json.JsonProperty("za")>
        Public Property ZipAlpha As String
        <Newtonsoft.Json.JsonProperty("hn")>
        Public Property HomeNumeric As Integer
        <Newtonsoft.Json.JsonProperty("ha")>
        Public Property HomeAlpha As String

    End Class

    <CLSCompliant(True)>
    Public Class mTenant

        Public Property ssoTenantId As String

        Public Property TenantId As System.Guid

        ''' <summary>
        ''' StringLength limits are only enforced when DataAnnotations validation runs. Assigning a
        ''' longer value directly is not blocked.
        ''' </summary>
        <StringLength(256, ErrorMessage:="The e-mail value cannot exceed 256 characters")>
        Public Property EMail As String
        <StringLength(50, ErrorMessage:="The initials value cannot exceed 50 characters")>
        Public Property Initials As String
        <StringLength(50, ErrorMessage:="The surname prefix value cannot exceed 50 characters")>
        Public Property SurNamePrefix As String
        <StringLength(50, ErrorMessage:="The surname value cannot exceed 50 characters")>
        Public Property SurName As String
        ''' <summary>
        ''' Nullable, so Nothing means "not set" and stays distinct from False.
        ''' </summary>
        Public Property IsFemale As Boolean?

        ''' <summary>
        ''' The period dates are not nullable, so unset values default to DateTime.MinValue.
        ''' </summary>
        Public Property StartPeriod As DateTime
        Public Property EndPeriod As DateTime
        Public Property ConsumptionCalc As DateTime?
        Public Property LastOnlineDate As DateTime?

    End Class

End Namespace
