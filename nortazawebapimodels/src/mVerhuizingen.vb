' Serializable record of one mVerhuizing, with its object, block and sequence numbers, old and new
' names, several dates, status and reason bytes, batch information and a portal id. Each public
' property is a plain get and set over one private field, with no validation, defaults or coupling
' between fields, so any combination of values can be stored.
Imports System
<Serializable> _
<CLSCompliant(True)> _
Public Class mVerhuizingen

    ''' <summary>
    ''' Formatters that honour SerializableAttribute store these private fields by name, so renaming
    ''' or retyping a field breaks reading data saved earlier.
    ''' </summary>
    Private _mVerhuizing_id As Guid
    ''' <summary>
    ''' The three numeric identifiers are Decimal rather than Integer, so fractional values are
    ''' accepted; nothing here rounds them.
    ''' </summary>
    Private _mObjectNr As Decimal
    Private _mBlokNr As Decimal
    Private _mLoopNr As Decimal
    ''' <summary>
    ''' Nullable dates tell "not set" (Nothing) apart from a real date; the non-nullable _mMeldDatum
    ''' below defaults to Date.MinValue instead.
    ''' </summary>
    Private _mMutatieDatum As Nullable(Of Date)
    Private _mDeelnemerNr As String
    Private _mNaam_oud As String
    Private _mNaam2_oud As String
    ''' <summary>
    ''' The old and new name pairs are independent strings that stay Nothing until assigned; nothing
    ''' compares them.
    ''' </summary>
    Private _mNaam_nieuw As String
    Private _mNaam2_nieuw As String
    Private _mMeldDatum As Date
    ''' <summary>
    ''' Byte fields hold codes from 0 to 255 only; this class gives them no meaning.
    ''' </summary>
    Private _mStatus As Byte
    ''' <summary>
    ''' Guid fields default to Guid.Empty, so an unassigned id looks the same as one explicitly set
    ''' to Guid.Empty.
    ''' </summary>
    Private _mBatch_Id As Guid
    Private _mBatchverwerking As Boolean
    Private _mUitval_reden As Byte
    Private _mPortalId As Guid
    Private _mBeginDatum As Nullable(Of Date)
    Private _mEindDatum As Nullable(Of Date)
        ''' <summary>
        ''' Unlike mStatus and mUitval_reden, this byte is nullable, so "no value" can be
        ''' represented.
        ''' </summary>
        Private _mAdviesNota As Nullable(Of Byte)

        ''' <summary>
        ''' Every property below returns and assigns its backing field directly; setting one never
        ''' touches another field.
        ''' </summary>
        Public Property mVerhuizing_id() As Guid
        Get
            Return Me._mVerhuizing_id
        End Get
        Set(ByVal value As Guid)
            Me._mVerhuizing_id = value
        End Set
    End Property 'mVerhuizing_id

    Public Property mObjectNr() As Decimal
        Get
            Return Me._mObjectNr
        End Get
        Set(ByVal value As Decimal)
            Me._mObjectNr = value
        End Set
    End Property 'mObjectNr

    Public Property mBlokNr() As Decimal
        Get
            Return Me._mBlokNr
        End Get
        Set(ByVal value As Decimal)
            Me._mBlokNr = value
        End Set
    End Property 'mBlokNr

    Public Property mLoopNr() As Decimal
        Get
            Return Me._mLoopNr
        End Get
        Set(ByVal value As Decimal)
            Me._mLoopNr = value
        End Set
    End Property 'mLoopNr

    Public Property mMutatieDatum() As Nullable(Of Date)
        Get
            Return Me._mMutatieDatum
        End Get
        Set(ByVal value As Nullable(Of Date))
            Me._mMutatieDatum = value
        End Set
    End Property 'mMutatieDatum

    Public Property mDeelnemerNr() As String
        Get
            Return Me._mDeelnemerNr
        End Get
        Set(ByVal value As String)
            Me._mDeelnemerNr = value
        End Set
    End Property 'mDeelnemerNr

    Public Property mNaam_oud() As String
        Get
            Return Me._mNaam_oud
        End Get
        Set(ByVal value As String)
            Me._mNaam_oud = value
        End Set
    End Property 'mNaam_oud

    Public Property mNaam2_oud() As String
        Get
            Return Me._mNaam2_oud
        End Get
        Set(ByVal value As String)
            Me._mNaam2_oud = value
        End Set
    End Property 'mNaam2_oud

    Public Property mNaam_nieuw() As String
        Get
            Return Me._mNaam_nieuw
        End Get
        Set(ByVal value As String)
            Me._mNaam_nieuw = value
        End Set
    End Property 'mNaam_nieuw

    Public Property mNaam2_nieuw() As String
        Get
            Return Me._mNaam2_nieuw
        End Get
        Set(ByVal value As String)
            Me._mNaam2_nieuw = value
        End Set
    End Property 'mNaam2_nieuw

    ''' <summary>
    ''' Non-nullable, so reading it before assignment gives Date.MinValue rather than Nothing.
    ''' </summary>
    Public Property mMeldDatum() As Date
        Get
            Return Me._mMeldDatum
        End Get
        Set(ByVal value As Date)
            Me._mMeldDatum = value
        End Set
    End Property 'mMeldDatum

    Public Property mStatus() As Byte
        Get
            Return Me._mStatus
        End Get
        Set(ByVal value As Byte)
            Me._mStatus = value
        End Set
    End Property 'mStatus

    Public Property mBatch_Id() As Guid
        Get
            Return Me._mBatch_Id
        End Get
        Set(ByVal value As Guid)
            Me._mBatch_Id = value
        End Set
    End Property 'mBatch_Id

    ''' <summary>
    ''' False when never assigned.
    ''' </summary>
    Public Property mBatchverwerking() As Boolean
        Get
            Return Me._mBatchverwerking
        End Get
        Set(ByVal value As Boolean)
            Me._mBatchverwerking = value
        End Set
    End Property 'mBatchverwerking

    Public Property mUitval_reden() As Byte
        Get
            Return Me._mUitval_reden
        End Get
        Set(ByVal value As Byte)
            Me._mUitval_reden = value
        End Set
    End Property 'mUitval_reden

    Public Property mPortalId() As Guid
        Get
            Return Me._mPortalId
        End Get
        Set(ByVal value As Guid)
            Me._mPortalId = value
        End Set
    End Property 'mPortalId

    ''' <summary>
    ''' mBeginDatum and mEindDatum are not checked against each other, so an end before the begin is
    ''' stored as given.
    ''' </summary>
    Public Property mBeginDatum() As Nullable(Of Date)
        Get
            Return Me._mBeginDatum
        End Get
        Set(ByVal value As Nullable(Of Date))
            Me._mBeginDatum = value
        End Set
    End Property 'mBeginDatum

    Public Property mEindDatum() As Nullable(Of Date)
        Get
            Return Me._mEindDatum
        End Get
        Set(ByVal value As Nullable(Of Date))
            Me._mEindDatum = value
        End Set
    End Property 'mEindDatum

    Public Property mAdviesNota() As Nullable(Of Byte)
        Get
            Return Me._mAdviesNota
        End Get
        Set(ByVal value As Nullable(Of Byte))
            Me._mAdviesNota = value
        End Set
    End Property 'mAdviesNota

End Class
