' Models a parcel by postcode and house number together with its list of occupants. ObjectPerceel
' finds the current occupant by scanning Bewoners for the first entry whose dates span the present
' moment. PerceelBewoner normalises names when they are set and treats an end date in year 1 as
' open. It derives its type, current flag and display strings from Vanaf, Tot and the mutation
' status. Bewoners must be assigned before the current-occupant properties are read.
Option Explicit On

<CLSCompliant(True)>
Public Class ObjectPerceel

    Public Property Postcode As String
    Public Property Huisnummer As String

    ''' <summary>
    ''' Returns the first current occupant in list order, or Nothing. Huidig is recomputed against
    ''' the clock on every call, so the answer can change over time.
    ''' </summary>
    ReadOnly Property HuidigeBewoner As PerceelBewoner
        Get
            For Each o In Bewoners
                If (o.Huidig) Then Return o
            Next
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Uses the same scan but returns that occupant's Code, or an empty string.
    ''' </summary>
    ReadOnly Property HuidigeCode As String
        Get
            For Each o In Bewoners
                If (o.Huidig) Then Return o.Code
            Next
            Return String.Empty
        End Get
    End Property

    Public Property Bewoners As List(Of PerceelBewoner)

End Class

<CLSCompliant(True)>
Public Class PerceelBewoner

#Region "constructor"
    Sub New()
    End Sub
#End Region

#Region "properties"
    Private _Tot As Nullable(Of DateTime)
    Private _Naam As String
    Private _Leegstand As Boolean

    Public Property Naam As String
        Get
            Return _Naam
        End Get
        Set(value As String)
            ' Reset here so that assigning an ordinary name clears an earlier vacancy flag.
            _Leegstand = False
            ' A blank or whitespace-only name is stored as "-".
            If String.IsNullOrEmpty(value.Trim) Then
                _Naam = "-"
            Else
                If SharedTools.IsLeegstand(value) Then
                    _Naam = "perceel staat leeg"
                    _Leegstand = True
                ElseIf value = value.ToUpper Then
                    _Naam = Globalization.CultureInfo.CurrentCulture.TextInfo.ToTitleCase(value.ToLower)
                Else
                    _Naam = value
                End If
            End If
        End Set
    End Property
    Public Property Vanaf As Nullable(Of DateTime)
    Public Property MutatieStatus As MutatieType
    Public Property Tot As Nullable(Of DateTime)
        Get
            Return _Tot
        End Get
        Set(value As Nullable(Of DateTime))
            ' An end date in year 1 counts as no end date.
            If Not value.HasValue OrElse value.Value.Year = 1 Then
                _Tot = Nothing
            Else
                _Tot = value
            End If
        End Set
    End Property
    Public Property Code As String
    ReadOnly Property UwCode As String
        Get
            If String.IsNullOrEmpty(Code) Then Return String.Empty Else Return "Uw code: " & Code
        End Get
    End Property

    Private Function TypeCalc() As PerceelBewoner.BewonerType
        Dim eind As Nullable(Of DateTime) = _Tot
        If Not Vanaf.HasValue Then Return BewonerType.Onbekend
        ' A missing end date is treated as far in the future, so an open-ended occupancy that has
        ' already started counts as current.
        If Not eind.HasValue Then eind = DateTime.Parse("01-01-9999")
        ' Example: Vanaf yesterday with no Tot gives HuidigeBewoner, Vanaf tomorrow gives
        ' ToekomstigeBewoner, and Tot yesterday gives OudBewoner.
        If (Vanaf <= Now AndAlso eind > Now) Then Return BewonerType.HuidigeBewoner
        If (Vanaf > Now AndAlso eind > Now) Then Return BewonerType.ToekomstigeBewoner
        Return BewonerType.OudBewoner
    End Function

    ReadOnly Property BType As BewonerType
        Get
            Return TypeCalc()
        End Get
    End Property

    ReadOnly Property Huidig As Boolean
        Get
            Return BType = BewonerType.HuidigeBewoner
        End Get
    End Property

    ReadOnly Property Leegstand As Boolean
        Get
            Return _Leegstand
        End Get
    End Property

    ReadOnly Property Datum As String
        Get
            ' Requires Vanaf to have a value; an open end reads "en met vandaag".
            Return "vanaf " & Vanaf.Value.ToShortDateString & " tot " & (If(Not Tot.HasValue, "en met vandaag", Tot.Value.ToShortDateString)) & "."
        End Get
    End Property

    ReadOnly Property MutatieStr As String
        Get
            Select Case MutatieStatus
                Case MutatieType.Geen : Return String.Empty
                ' InQueue and InProcess share one message; statuses without their own case give an
                ' empty string.
                Case MutatieType.InQueue, MutatieType.InProcess : Return "Mutatie wordt verwerkt."
                Case MutatieType.Probleem : Return "Mutatie in de wacht."
                Case MutatieType.WachtOpStanden : Return "Mutatie wacht op meterstanden."
                Case Else : Return String.Empty
            End Select
        End Get
    End Property

#End Region

#Region "enums"
    Enum BewonerType
        ToekomstigeBewoner = 0
        HuidigeBewoner = 1
        OudBewoner = 2
        Onbekend = 3
    End Enum

    Enum MutatieType
        Geen = -1
        InQueue = 0
        InProcess = 1
        WachtOpStanden = 3
        Probleem = 4
    End Enum
#End Region

End Class
