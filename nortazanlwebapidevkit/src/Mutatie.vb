''' <summary>
''' A change of a parcel's occupant, recorded from a confirmed dialog until it is sent.
''' </summary>
Public Class Mutatie
    Inherits mCostTenant

    ''' <summary>
    ''' A move: the current occupant leaves on dateOld (a vacancy has no one to leave) and the new one,
    ''' or a vacancy, comes in on dateNew.
    ''' </summary>
    Public Sub New(cPerceel As ObjectPerceel, cDialog As Edit_Move)
        zipcode = cPerceel.Postcode
        homenumber = cPerceel.Huisnummer
        startdate = cDialog.dateNew.SelectedDate
        If Not cPerceel.HuidigeBewoner.Leegstand Then enddate = cDialog.dateOld.SelectedDate
        If cDialog.cbxNewName.IsChecked Then
            newtenantname = "Leegstand"
        Else
            newtenantname = cDialog.txtNewName.Text
            debtorkey = cDialog.txtNewCode.Text
        End If
        Prepaids = cDialog.AllPrepaids.Select(Function(v) New mPrepaid With {.Service = CType(v.Dienst, Services), .Amount = v.Bedrag}).ToList
        miscellaneous = cDialog.spinOverigen.Value
    End Sub

    ''' <summary>
    ''' A name change of the current occupant: no dates.
    ''' </summary>
    Public Sub New(cPerceel As ObjectPerceel, cDialog As Edit_Name)
        zipcode = cPerceel.Postcode
        homenumber = cPerceel.Huisnummer
        debtorkey = cPerceel.HuidigeBewoner.Code
        newtenantname = cDialog.txtNewName.Text
    End Sub

End Class
