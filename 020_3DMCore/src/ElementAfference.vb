Imports System.Windows.Forms
Imports BaseLyr
Imports ThemeManagementUI

Public Class ElementAfference

    ' this class is used to store the relations between elements and GDLs
    '   that are NEITHER scalar NOR planar
    ' typically they the combination of slfe and radial wall-elements

    Dim NInPlane As Integer
    Dim NOutPlane As Integer
    Dim InPlane() As GdlCombo         ' in-plane GDLs
    Dim OutPlane() As GdlCombo        ' out-plane GDLs

    ''' <summary>
    ''' A count of zero gives an empty array, so every loop skips that side.
    ''' </summary>
    Public Sub New(nIn As Integer, nOut As Integer)
        ' constructor
        ' elemento NON-planare

        ' in piano
        NInPlane = nIn
        ReDim InPlane(nIn - 1)
        ' fuori piano
        NOutPlane = nOut
        ReDim OutPlane(nOut - 1)

    End Sub


    Public Sub Add(model As Model, Out As Boolean, GdlLoc As Integer, alpha As Single, GdlGlo As Integer)
        ' add afference between local element GDL and master GDL
        ' Function is meant for GDLs that are NOT globally scalar
        ' globally scalar GDL are managed by Model class
        '
        ' Input:  model   = model in which the element exists
        '         Out     = true if the element is defined Out-Of-Plane; and false if the element is In-Plane 
        '         GdlLoc  = GDL Local number
        '         alpha   = combination factor (it can be zero)
        '         GdlGlo  = GDL Global number

        Try

            ' GdlLoc is a 0-based local index below the count given to New. Combos are created
            ' lazily, so any slot may stay Nothing.
            If Out Then
                If OutPlane(GdlLoc) Is Nothing Then OutPlane(GdlLoc) = New GdlCombo
                OutPlane(GdlLoc).Add(alpha, GdlGlo)
            Else
                If InPlane(GdlLoc) Is Nothing Then InPlane(GdlLoc) = New GdlCombo
                InPlane(GdlLoc).Add(alpha, GdlGlo)
            End If
            ' Tracks the largest absolute factor per global GDL so later divisions normalise it.
            ' For example, factors 0.5 and -2 on global GDL 3 set the maximum to 2 and then
            ' display as 0.25 and -1.
            Dim aa As Single = Math.Abs(alpha)
            ' assigns the maximum combination factor
            ' Assume that the GDL is activated in the sense that alpha=1
            If aa > model.GdlAlphaMax(GdlGlo - 1) Then model.GdlAlphaMax(GdlGlo - 1) = aa

        Catch ex As Exception
            ' An error such as an out-of-range GdlLoc is logged and shown, not rethrown. In that
            ' case the maximum factor is not updated.
            Logger.Log(ex, "", DebugLevel.Error, False)
            ShowMessage.CustomBoxMsgs("ElementAfference_err", vbExclamation + vbOKOnly, "3DMacro")
        End Try

    End Sub


    Public Sub ActivateGdl(model As Model, n As Integer, er As ElementResponse)
        ' imposta a zero tutte le Gdl Locali al di fuori della n opppure assegna la corrispondente Alfa per attivare la n-esima GDL Globale

        ' INPUT : model  = modello in cui esiste l'elemento
        '         n      = numerazione della GDL Globale da "attivare"
        '         er     = Response per accumulare i minimi e massimi
        ' OUTPUT: er     = Response filled

        ' per coerenza con il resto del programma le GDL sono numerate da sinistra a destra, dall'intradosso all'estradosso
        ' L'assegnazione su InPlane è infatti la seguente:
        ' For LocModG = 0 To NLocGdl(1) - 1
        '     GlobGdl = InPlane(LocModG).gdl
        '     alfa(GlobGdl - 1) = InPlane(LocModG).alpha / model.GdlAlphaMax(GlobGdl - 1)
        ' Next 
        ' analogamente vale per fuori piano

        ' alpha        : "fattore" com tra GDL globale=n e CIASCUNA GDL locale (del wall-element)
        ' n            : indica la numerazione della GDL globale (tra 1 e 50) 
        ' alfa(0..50)  : vettore di output che contiene la combinazione di GDL globali nella configurazione opposta alla n

        Dim Alfa_i(50), Alfa_o(50) As Single
        ' Each local index must be at most 50, because the result vectors have 51 slots.
        For i As Integer = 0 To 50 ' inizializzo il vettore di risultato nullo
            Alfa_i(i) = 0
            Alfa_o(i) = 0
        Next

        Dim GdlGlobRef As GdlRef ' variabile temporanea di GDL

        '  PARTE IN-PLANE
        For LocModG As Integer = 0 To NInPlane - 1
            If Not InPlane(LocModG) Is Nothing Then
                For Each GdlGlobRef In InPlane(LocModG)
                    ' Only entries for the activated global GDL contribute. Several entries for it
                    ' in one combo are summed after normalising.
                    If GdlGlobRef.gdl = n Then
                        If Not GdlGlobRef.alpha = 0 Then
                            ' aggiungilo alle componenti in-plane
                            Alfa_i(LocModG) = Alfa_i(LocModG) + GdlGlobRef.alpha / model.GdlAlphaMax(n - 1)
                        End If
                    End If

                Next
            End If

        Next

        '  PARTE OUT-PLANE
        For LocModG As Integer = 0 To NOutPlane - 1
            If Not OutPlane(LocModG) Is Nothing Then
                For Each GdlGlobRef In OutPlane(LocModG)
                    If GdlGlobRef.gdl = n Then
                        If Not GdlGlobRef.alpha = 0 Then
                            ' aggiungilo alle componenti out-of-plane
                            Alfa_o(LocModG) = Alfa_o(LocModG) + GdlGlobRef.alpha / model.GdlAlphaMax(n - 1)
                        End If
                    End If
                Next
            End If

        Next

        ' set the ElementResponse
        er.SetFromGdl(Alfa_i, Alfa_o)

    End Sub


    Public Sub FillListView(model As Model, lw As ListView, elem As WallElement)
        ' Fill the listview lw with the data "el"
        Dim i As Integer
        Dim ref As GdlRef

        If Not InPlane Is Nothing Then
            ' In-Plane
            For i = 0 To NInPlane - 1
                If Not InPlane(i) Is Nothing Then
                    For Each ref In InPlane(i)
                        Dim itm As ListViewItem = lw.Items.Add(elem.Wall.ElementName(False))
                        itm.SubItems.Add(elem.ElementName(False))
                        itm.SubItems.Add("In")
                        ' Local GDLs are listed 1-based here while stored 0-based.
                        itm.SubItems.Add(CStr(i + 1))
                        itm.SubItems.Add(CStr(ref.gdl))
                        ' Shows the same normalised factor that ActivateGdl uses, not the raw
                        ' alpha.
                        itm.SubItems.Add(UtilBase.FormatStd(ref.alpha / model.GdlAlphaMax(ref.gdl - 1)))
                        itm.Tag = elem
                    Next
                End If
            Next
        End If

        If Not OutPlane Is Nothing Then
            ' Out-of Plane
            For i = 0 To NOutPlane - 1
                If Not OutPlane(i) Is Nothing Then
                    For Each ref In OutPlane(i)
                        Dim itm As ListViewItem = lw.Items.Add(elem.Wall.ElementName(False))
                        itm.SubItems.Add(elem.ElementName(False))
                        itm.SubItems.Add("Out")
                        itm.SubItems.Add(CStr(i + 1))
                        itm.SubItems.Add(CStr(ref.gdl))
                        itm.SubItems.Add(UtilBase.FormatStd(ref.alpha / model.GdlAlphaMax(ref.gdl - 1)))
                        itm.Tag = elem
                    Next
                End If
            Next
        End If

    End Sub


    Public Function ContainsGlobalGdl(gdl As Integer) As Boolean
        ' ritorna true se la GdlCombo contiene la Gdl Globale
        For i As Integer = 0 To NInPlane - 1
            If Not InPlane(i) Is Nothing Then
                ' ContainsGdl returns a number; any non-zero value means the GDL is present.
                If Not InPlane(i).ContainsGdl(gdl) = 0 Then Return True
            End If
        Next
        For i As Integer = 0 To NOutPlane - 1
            If Not OutPlane(i) Is Nothing Then
                If Not OutPlane(i).ContainsGdl(gdl) = 0 Then Return True
            End If
        Next
        Return False
    End Function

End Class
