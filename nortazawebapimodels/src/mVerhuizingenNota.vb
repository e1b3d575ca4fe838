' Serializable record keyed by an mVerhuizing Guid that holds an mApiPostValueId, two e-mail
' addresses, a response URI, a debtor number and external debtor key, a postcode, a house number
' and an mMutatieDatum. Properties pass straight through to private fields with no validation, and
' the Guid matches mVerhuizingen.mVerhuizing_id in name and type.
Imports System
<Serializable> _
<CLSCompliant(True)> _
Public Class mVerhuizingenNota
    ''' <summary>
    ''' Guid.Empty until assigned, which cannot be told apart from an explicitly empty key.
    ''' </summary>
    Private _mVerhuizing_Id As Guid
    ''' <summary>
    ''' Integer fields default to 0 when never set.
    ''' </summary>
    Private _mApiPostValueId As Integer
    Private _mEmail As String
    ''' <summary>
    ''' Kept as a plain string; nothing here checks that it parses as a URI.
    ''' </summary>
    Private _mResponseUri As String
    Private _mDebNr As Integer
    Private _mDebEmail As String
    Private _mExtDebtorKey As String
    ''' <summary>
    ''' Postcode and house number are strings, so the caller's text, including any letters or
    ''' leading zeros, is kept exactly as passed.
    ''' </summary>
    Private _mPostcode As String
    Private _mHuisnummer As String
        ''' <summary>
        ''' Nullable, so a missing mMutatieDatum stays Nothing instead of becoming Date.MinValue.
        ''' </summary>
        Private _mMutatieDatum As Nullable(Of Date)
        

        Public Property mVerhuizing_Id() As Guid
        Get
            Return Me._mVerhuizing_Id
        End Get
        Set(ByVal value As Guid)
            Me._mVerhuizing_Id = value
        End Set
    End Property 'mVerhuizing_Id

    Public Property mApiPostValueId() As Integer
        Get
            Return Me._mApiPostValueId
        End Get
        Set(ByVal value As Integer)
            Me._mApiPostValueId = value
        End Set
    End Property 'mApiPostValueId

    ''' <summary>
    ''' The two e-mail fields are separate and unvalidated; either may be Nothing or empty.
    ''' </summary>
    Public Property mEmail() As String
        Get
            Return Me._mEmail
        End Get
        Set(ByVal value As String)
            Me._mEmail = value
        End Set
    End Property 'mEmail

    Public Property mResponseUri() As String
        Get
            Return Me._mResponseUri
        End Get
        Set(ByVal value As String)
            Me._mResponseUri = value
        End Set
    End Property 'mResponseUri

    Public Property mDebNr() As Integer
        Get
            Return Me._mDebNr
        End Get
        Set(ByVal value As Integer)
            Me._mDebNr = value
        End Set
    End Property 'mDebNr

    Public Property mDebEmail() As String
        Get
            Return Me._mDebEmail
        End Get
        Set(ByVal value As String)
            Me._mDebEmail = value
        End Set
    End Property 'mDebEmail

    Public Property mExtDebtorKey() As String
        Get
            Return Me._mExtDebtorKey
        End Get
        Set(ByVal value As String)
            Me._mExtDebtorKey = value
        End Set
    End Property 'mExtDebtorKey

    Public Property mPostcode() As String
        Get
            Return Me._mPostcode
        End Get
        Set(ByVal value As String)
            Me._mPostcode = value
        End Set
    End Property 'mPostcode

    Public Property mHuisnummer() As String
        Get
            Return Me._mHuisnummer
        End Get
        Set(ByVal value As String)
            Me._mHuisnummer = value
        End Set
    End Property 'mHuisnummer
		
	Public Property mMutatieDatum() As Nullable(Of Date)
		Get
			Return Me._mMutatieDatum
		End Get
		Set(ByVal value As Nullable(Of Date))
			Me._mMutatieDatum = value
		End Set
    End Property 'mMutatieDatum

End Class
