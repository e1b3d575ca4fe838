' Serializable record tying an mVerhuizing Guid and a portal Guid to the Decimal values mCdDienst,
' mVoorschotMaand and mVoorschotPeriode and an optional mKostenDiversen. Each property gets or
' sets one private field directly, with no rounding, range checks or derived values, so no amount
' is ever computed from another.
Imports System
<Serializable> _
<CLSCompliant(True)> _
Public Class mVerhuizingenVoorschot


        Private _mVerhuizing_id As Guid
    ''' <summary>
    ''' mCdDienst is Decimal rather than an integer type, so non-whole values can be stored.
    ''' </summary>
    Private _mCdDienst As Decimal
    Private _mVoorschotMaand As Decimal
    Private _mVoorschotPeriode As Decimal
        ''' <summary>
        ''' Guid fields default to Guid.Empty.
        ''' </summary>
        Private _mPortalId As Guid
        ''' <summary>
        ''' Nullable, so Nothing can mean no value, which a plain Decimal could only show as 0.
        ''' </summary>
        Private _mKostenDiversen As Nullable(Of Decimal)

        Public Property mVerhuizing_id() As Guid
        Get
            Return Me._mVerhuizing_id
        End Get
        Set(ByVal value As Guid)
            Me._mVerhuizing_id = value
        End Set
    End Property 'mVerhuizing_id

    Public Property mCdDienst() As Decimal
        Get
            Return Me._mCdDienst
        End Get
        Set(ByVal value As Decimal)
            Me._mCdDienst = value
        End Set
    End Property 'mCdDienst

    Public Property mVoorschotMaand() As Decimal
        Get
            Return Me._mVoorschotMaand
        End Get
        Set(ByVal value As Decimal)
            Me._mVoorschotMaand = value
        End Set
    End Property 'mVoorschotMaand

    Public Property mVoorschotPeriode() As Decimal
        Get
            Return Me._mVoorschotPeriode
        End Get
        Set(ByVal value As Decimal)
            Me._mVoorschotPeriode = value
        End Set
    End Property 'mVoorschotPeriode

    Public Property mPortalId() As Guid
        Get
            Return Me._mPortalId
        End Get
        Set(ByVal value As Guid)
            Me._mPortalId = value
        End Set
    End Property 'mPortalId

    Public Property mKostenDiversen() As Nullable(Of Decimal)
        Get
            Return Me._mKostenDiversen
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            Me._mKostenDiversen = value
        End Set
    End Property 'mKostenDiversen

End Class
