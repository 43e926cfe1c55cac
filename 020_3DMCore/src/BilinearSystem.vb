' Models a bilinear force–displacement curve from its yield point and its end point, and derives
' the period, ductility and a factor from that curve. The constructor fixes gravity, units and two
' empty point lists, and Sett must run next to fill every curve value. Only after that do Show,
' Ductility and VbAt give meaningful results, because they read what Sett stores.
Imports System.Windows.Forms
Imports BaseLyr
Imports lang3dm
Public Class BilinearSystem
    Public g As Single
    Public Vb As NumericList
    Public Displ As NumericList
    Public k As Single
    Public m As Single
    Public T As Single
    Public Weigth As Single
    Public Fy As Single
    Public uy As Single
    Public uc As Single
    Public Hardening As Boolean
    Public mu As Single
    Public q As Single
    Public Vbc As Single
    Public Vby As Single
    Public CurrentUnits As UnitSet
    Public Sub New(ByVal gr As Single, ByVal currentunits_ As UnitSet)
        g = gr
        Vb = New NumericList(3)
        Displ = New NumericList(3)
        CurrentUnits = currentunits_
    End Sub
    Public Sub Sett(ByVal B As Single, ByVal H As Single, ByVal b1 As Single, ByVal h1 As Single, ByVal mEffective As Single, ByVal W As Single, ByVal currentunits_ As UnitSet)
        ' Sett appends the three curve points (0,0), (b1,h1) and (B,H) to the lists created in the
        ' constructor.
        Vb.Add(0.0F)
        Vb.Add(h1)
        Vb.Add(H)
        Displ.Add(0.0F)
        Displ.Add(b1)
        Displ.Add(B)
        Weigth = W
        uy = b1
        uc = B
        Vby = h1
        Vbc = H

        Fy = Vby
        m = mEffective
        ' Initial stiffness is the slope to the yield point, so b1 must be nonzero.
        k = h1 / b1
        T = 2 * System.Math.PI * Math.Sqrt(m / k)
        ' The 0.9999 tolerance treats a second branch that rises by less than 0.01 % as flat.
        If h1 < H * 0.9999 Then
            Hardening = True
        Else
            Hardening = False
        End If
        mu = Ductility(B)
        ' For example, mu = 2.375 gives sqrt(3.75) ≈ 1.936.
        q = CSng(Math.Sqrt(2 * mu - 1))
        CurrentUnits = currentunits_
    End Sub
    Public Function Ductility(u As Single) As Single
        Dim b As Single
        If u <= uy Then
            Ductility = 1.0F
        ElseIf Hardening Then
            b = Vbc / Vby
            ' For example, with Vby=100, Vbc=120, uy=1 and u=3: b=1.2, so 0.5·1.833·2.5 +
            ' 0.5·0.1667 ≈ 2.375.
            Ductility = CSng(0.5 * (1.0F + 1.0F / b) * u * Vby / uy / Vbc + 0.5 * (1.0F - 1.0F / b))
        Else
            Ductility = u / uy
        End If
    End Function
    Public Sub Show(ByVal lw As Windows.Forms.ListView, Optional ByVal CLEAR As Boolean = False, Optional IsSLC As Boolean = True)
        If CLEAR Then
            lw.Items.Clear()
        End If
        Dim sls As String = "_SLC"
        ' The suffix on the group title tells the SLC and SLV variants apart.
        If Not IsSLC Then sls = "_SLV"
        Dim gr As ListViewGroup = lw.Groups.Add("bil", Language.GetFromDictionary("BilinearSystem", "BilinearSystem_Msg001") & sls)
        UtilBase.LWAdd(lw, gr, Language.GetFromDictionary("BilinearSystem", "BilinearSystem_Msg002"), m, CurrentUnits, DimensionalFiguresLibrary.dfMass, -1)
        UtilBase.LWAdd(lw, gr, Language.GetFromDictionary("BilinearSystem", "BilinearSystem_Msg004"), k, CurrentUnits, DimensionalFiguresLibrary.dfStiffness, -1)
        UtilBase.LWAdd(lw, gr, Language.GetFromDictionary("BilinearSystem", "BilinearSystem_Msg005"), T, CurrentUnits, DimensionalFiguresLibrary.dfTime, -1)
        UtilBase.LWAdd(lw, gr, Language.GetFromDictionary("BilinearSystem", "BilinearSystem_Msg006"), uy, CurrentUnits, DimensionalFiguresLibrary.dfLen, -1)
        UtilBase.LWAdd(lw, gr, Language.GetFromDictionary("BilinearSystem", "BilinearSystem_Msg007"), uc, CurrentUnits, DimensionalFiguresLibrary.dfLen, -1)
        ' The row shows the end-point force as a fraction of the weight, with no unit.
        UtilBase.LWAdd(lw, gr, Language.GetFromDictionary("BilinearSystem", "BilinearSystem_Msg008"), CStr(Vbc / Weigth), "")
        UtilBase.LWAdd(lw, gr, Language.GetFromDictionary("BilinearSystem", "BilinearSystem_Msg009"), CStr(mu), "")
        UtilBase.LWAdd(lw, gr, Language.GetFromDictionary("BilinearSystem", "BilinearSystem_Msg010"), CStr(q), "")
    End Sub
    Public Function VbAt(d As Single) As Single
        ' Past uc the force stays at Vbc. Between uy and uc it is interpolated along the hardening
        ' branch, and below uy it lies on the elastic line. For example, uy=1, Vby=100, uc=3,
        ' Vbc=120 and d=2 give 110.
        If d > uc Then Return Vbc
        If d > uy Then
            Return Vby + (d - uy) * (Vbc - Vby) / (uc - uy)
        Else
            Return d * Vby / uy
        End If
    End Function
End Class
