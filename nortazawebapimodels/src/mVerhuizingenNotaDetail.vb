' Serializable record holding, for an mVerhuizing Guid and an mVerdeelId, the text fields
' mFaktuurRegels, mDocType and mFile plus the raw mNota bytes. Each property reads or writes one
' private field with no checks.
Imports System
<Serializable> _
<CLSCompliant(True)> _
Public Class mVerhuizingenNotaDetail
        Private _mVerhuizing_Id As Guid
    ''' <summary>
    ''' Both Guid keys default to Guid.Empty when unassigned.
    ''' </summary>
    Private _mVerdeelId As Guid
    Private _mFaktuurRegels As String
    Private _mDocType As String
    Private _mFile As String
        ''' <summary>
        ''' The array is held by reference and the getter hands out that same array, so a caller
        ''' that edits its elements changes the stored content.
        ''' </summary>
        Private _mNota As Byte()
        

        Public Property mVerhuizing_Id() As Guid
        Get
            Return Me._mVerhuizing_Id
        End Get
        Set(ByVal value As Guid)
            Me._mVerhuizing_Id = value
        End Set
    End Property 'mVerhuizing_Id

    Public Property mVerdeelId() As Guid
        Get
            Return Me._mVerdeelId
        End Get
        Set(ByVal value As Guid)
            Me._mVerdeelId = value
        End Set
    End Property 'mVerdeelId

    Public Property mFaktuurRegels() As String
        Get
            Return Me._mFaktuurRegels
        End Get
        Set(ByVal value As String)
            Me._mFaktuurRegels = value
        End Set
    End Property 'mFaktuurRegels

    Public Property mDocType() As String
        Get
            Return Me._mDocType
        End Get
        Set(ByVal value As String)
            Me._mDocType = value
        End Set
    End Property 'mDocType

    Public Property mFile() As String
        Get
            Return Me._mFile
        End Get
        Set(ByVal value As String)
            Me._mFile = value
        End Set
    End Property 'mFile
		
	Public Property mNota() As Byte()
		Get
			Return Me._mNota
		End Get
		Set(ByVal value As Byte())
			Me._mNota = value
		End Set
    End Property 'mNota
End Class
