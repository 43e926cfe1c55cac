' Models concrete for fibre-based section analysis: SBConcrete turns a compressive strain into a
' stress and flags rupture, and SBConcreteCollection holds these materials and finds them by name
' or by reference. Each constructor fills strength, strain limits and modulus, then calls
' post_init_set to derive the remaining values. The ConcreteMaterial path also calls SetConfined,
' which, depending on Confined, computes the enhanced strength fccd and ultimate strain eccu from
' the section's stirrups or FRP wrap. Sigma reads those fields on every call and leaves its
' verdict in the inherited Rupture flag, which callers read right after. Serialize and inSerialize
' store and restore the base parameters as tagged binary records.
Imports System.IO
Imports BaseLyr
Imports BaseLyr.FileUtilities
Imports lang3dm
Imports ThemeManagementUI

Public Class SBConcrete
    Inherits SBMaterial
    ''' <summary>
    ''' Record tags for Serialize and inSerialize: each stored value is preceded by its tag, so
    ''' renumbering a tag would make files written earlier load into the wrong fields.
    ''' </summary>
    Const BFILE_ID As Byte = 1
    Const BFILE_RCK As Byte = 2
    Const BFILE_CONFINED As Byte = 3
    Const BFILE_FCD As Byte = 4
    Const BFILE_EC0 As Byte = 5
    Const BFILE_EC1 As Byte = 6
    Const BFILE_E As Byte = 7

    ''' <summary>
    ''' Selects the model used by SetConfined and Sigma: 0 is plain concrete, 1 and 3 are stirrup
    ''' confinement and 2 is FRP wrapping. UltimateEpsilon and Serialize treat any non-zero value as
    ''' confined.
    ''' </summary>
    Public Confined As Integer
    Public Rck As Single
    Public fck, fcd As Single
    Public gammac As Single
    Public ec0, ec1 As Single

    ''' <summary>
    ''' Section width and height plus the FRP wrap parameters copied from the section's
    ''' FiberTemplate; SetConfined fills them and CalculateConfinedFRP consumes them.
    ''' </summary>
    Private b As Single
    Private h As Single
    Private rc As Single
    Private ContinueStrip As Boolean
    Private efk, alphaf, Ef, tf, bf, pf, rhof, efdrid As Single
    Private eta_a, gamma_f As Single
    Private kh, kv, ka, f1, keff, f1eff As Single
    ''' <summary>
    ''' Confined peak stress, ultimate strain and (negative) peak strain, meaningful only after
    ''' SetConfined has run with a non-zero Confined; ecc0 is set by cases 1 and 3.
    ''' </summary>
    Public fccd As Single
    Public eccu, ecc0 As Single

    Public Et As Single
    Public Gamma As Single
    ''' <summary>
    ''' Coefficients of the FRP-confined parabola a0·e² + a1·e that Sigma uses in case 2, set by
    ''' CalculateConfinedFRP.
    ''' </summary>
    Public a0, a1 As Single

    Public Sub New(sec As SBSection)
        Section = sec
        Rupture = False
    End Sub
    ''' <summary>
    ''' Only the name and Rck are needed, because post_init_set derives fcd, ec0, ec1 and E from
    ''' Rck.
    ''' </summary>
    Public Sub New(name As String, Rck_ As Single, sec As SBSection)
        id = name
        Confined = 0
        Rck = Rck_
        Section = sec
        Rupture = False
        post_init_set()
    End Sub
    Public Sub New(name As String, fcd_ As Single, ec0_ As Single, ec1_ As Single, E_ As Single, sec As SBSection)
        id = name
        Confined = 0
        Section = sec
        Rupture = False

        ' Rck = 0 tells post_init_set to keep the supplied fcd, ec0, ec1 and E and only set fck
        ' equal to fcd.
        Rck = 0
        fcd = fcd_
        ec0 = ec0_
        ec1 = ec1_
        E = E_
        post_init_set()
    End Sub
    Public Sub New(sec As SBSection, c As ConcreteMaterial)
        id = c.Name
        Confined = CInt(c.Confined)
        Section = sec
        Rupture = False

        Rck = 0
        fcd = c.fc
        ec0 = c.epsc0
        ec1 = c.epscu
        E = c.E
        ' post_init_set must run before SetConfined, because the confinement formulas divide by
        ' fcd and E.
        post_init_set()
        SetConfined()
    End Sub

    ''' <summary>
    ''' The 1e9 limits put fcd and ec1 beyond any real strain, so Rupture is never raised for this
    ''' material. ec0 = 2·fcd/E makes the initial slope of the parabola equal to E.
    ''' </summary>
    Public Sub New(sec As SBSection, c As HLEMaterial)
        id = c.Name
        Confined = 0
        Section = sec
        Rupture = False

        Rck = 0.0
        fcd = 1000000000
        ec0 = 2 * fcd / c.E
        ec1 = 1000000000
        E = c.E
        post_init_set()
    End Sub

    ''' <summary>
    ''' Example: Rck = 30 gives fck = 24.9, fcd = 24.9 (gammac = 1) and E = 5700·√30 ≈ 31220. With
    ''' Rck ≤ 0 the stored fcd is taken as the design strength and fck is set equal to it.
    ''' </summary>
    Private Sub post_init_set()
        If Rck > 0 Then
            fck = 0.83 * Rck
            gammac = 1
            fcd = fck / gammac
            ec0 = 0.002
            ec1 = 0.0035
            E = 5700 * Math.Sqrt(Rck)
        Else
            gammac = 1
            fck = gammac * fcd
        End If
    End Sub
    ''' <summary>
    ''' b and h are read before the Select, so even Confined = 0 needs Section.section to be set.
    ''' Cases 1 and 3 share one pattern: a lateral pressure p = 0.5·kc·kf·ro_t·fyt raises fcd to
    ''' fccd = fcd·(1 + 3.7·(p/fcd)^0.86), and eccu = 0.004 + 0.5·p/fccd.
    ''' </summary>
    Public Sub SetConfined()
        Dim sa, la, pt, Lt, fyt As Single
        Dim ro_t As Single
        Dim kc, kf As Single

        ' The cast to SteelMaterial runs only for Confined = 1, which reads fyt from the section
        ' reinforcement.
        Dim sect As Section = Section.section
        b = sect.GetB
        h = sect.GetH

        Select Case Confined
            Case 0
                Exit Sub
            Case 1
                '  Activation of "equivalent rectangle" Confinement
                fyt = CType(sect.MaterialReinforcement, SteelMaterial).fy
                sa = sect.StirrupSets.SectionShapeStirrupSetCollection(0).Diameter(0) : la = 0
                pt = sect.StirrupSets.SectionShapeStirrupSetCollection(0).StirrupStep : Lt = 0
                ' ro_t = 2·Av·(b+h)/(b·h·pt) from the first stirrup set. Since la = 0, kc for b =
                ' h = 300 and sa = 10 is 1 − (280² + 300²)/(3·300·300) ≈ 0.376.
                ro_t = 2 * sect.StirrupSets.SectionShapeStirrupSetCollection(0).GetAreaV(0) * (b + h) / (b * h * pt)
                kf = 1
                kc = 1 - ((b - 2 * sa) ^ 2 + (h - 2 * la) ^ 2) / 3 / b / h : If kc < 0 Then kc = 0

                fccd = fcd * (1 + 3.7 * (Math.Abs(0.5 * kc * kf * ro_t * fyt) / fcd) ^ 0.86)
                eccu = 0.004 + 0.5 * (0.5 * kc * kf * ro_t * fyt) / fccd
                ' ecc0 is negative, so Sigma's alpha = Epsilon/ecc0 is positive for the
                ' compressive strains it handles.
                ecc0 = -2 * fccd / E
            Case 2
                '  Activation of "short rectangle with strip" FRP-confinement
                rc = sect.FiberTemplate.rc
                Ef = sect.FiberTemplate.E
                efk = sect.FiberTemplate.epsilon
                alphaf = 90 - sect.FiberTemplate.beta
                eta_a = sect.FiberTemplate.eta_a
                gamma_f = sect.FiberTemplate.gamma_f
                tf = sect.FiberTemplate.tf
                bf = sect.FiberTemplate.wf
                pf = sect.FiberTemplate.pf
                ' Equal strip width and pitch mean a continuous wrap, which makes kv = 1 in
                ' CalculateConfinedFRP.
                ContinueStrip = (bf = pf)
                CalculateConfinedFRP()
            Case 3
                '  Activation of "confinement like ec3-453.2" Confinement
                sa = Math.Min(5 * sect.sa, sect.La) : la = 0
                ' When Lt equals pt, pt stays the section spacing, kf becomes 1 and ro_t uses st
                ' directly. Otherwise pt becomes Lt + 2·La capped at the spacing, and ro_t is
                ' scaled by the widened Lt over the section spacing.
                If (sect.Lt = sect.pt) Then
                    pt = sect.pt : Lt = 0
                    ro_t = 2 * (b + h) * sect.st / b / h
                Else
                    pt = Math.Min(sect.Lt + 2 * sect.La, sect.pt) : Lt = sect.Lt + 2 * sect.La
                    ro_t = 2 * Lt * sect.st * (b + h) / (b * h * sect.pt)
                End If
                ' kf shrinks with the gap sect.pt − pt; for example b = h = 300 with a gap of 60
                ' gives (1 − 0.1)² = 0.81.
                kf = (1 - (sect.pt - pt) / 2 / b) * (1 - (sect.pt - pt) / 2 / h)
                kc = 1 - ((b - 2 * sa) ^ 2 + (h - 2 * la) ^ 2) / 3 / b / h

                fccd = fcd * (1 + 3.7 * (Math.Abs(0.5 * kc * kf * ro_t * sect.fyt) / fcd) ^ 0.86)
                eccu = 0.004 + 0.5 * (0.5 * kc * kf * ro_t * sect.fyt) / fccd
                ecc0 = -2 * fccd / E
        End Select
    End Sub
    ''' <summary>
    ''' Builds the FRP confinement curve for Sigma case 2. kh comes from the corner radius rc, kv
    ''' from strip spacing over the smaller side hf, and ka from the fibre angle. Their product,
    ''' capped at 1, scales the wrap pressure f1 = rhof·Ef·efdrid/2.
    ''' </summary>
    Private Sub CalculateConfinedFRP()
        Dim hf As Single = Me.h

        If Me.b < Me.h Then hf = Me.b

        kh = 1 - ((Me.b - 2 * rc) ^ 2 + (Me.h - 2 * rc) ^ 2) / (3 * Me.b * Me.h)
        If kh < 0 Then kh = 0
        If ContinueStrip Then
            kv = 1
        Else
            kv = (1 - (Me.pf - Me.bf) / (2 * hf)) ^ 2
        End If
        ' 1/(1 + tan²α) equals cos²α, so α = 0 gives ka = 1 and α = 45° gives ka = 0.5.
        ka = 1 / (1 + Math.Tan(Me.alphaf * Math.PI / 180) ^ 2)
        If (kh * kv * ka) > 1 Then
            keff = 1
        Else
            keff = kh * kv * ka
        End If
        rhof = (2 * tf * (b + h) * bf) / (b * h * pf)

        ' The wrap's design strain is the smallest of the reduced characteristic strain, 60 % of
        ' it, and 0.004.
        efdrid = UtilBase.Min(eta_a * efk / gamma_f, 0.6 * efk, 0.004)
        f1 = rhof * Ef * efdrid / 2
        f1eff = keff * f1
        fccd = fcd * (1 + 2.6 * (f1eff / fcd) ^ (2 / 3))
        eccu = (ec1 + 0.015 * Math.Sqrt(f1eff / fcd))
        ' Msec is the slope of the straight branch from (ec0, fcd) to (eccu, fccd). a0 and a1 make
        ' the parabola pass through (ec0, fcd) with slope Msec there, so the parabola and the line
        ' join without a kink.
        Dim Msec As Single = (fccd - fcd) / (eccu - ec0)
        a0 = Msec / ec0 - fcd / (ec0 ^ 2)
        a1 = Msec - 2 * a0 * ec0
    End Sub
    ''' <summary>
    ''' Returns a negative stress for negative (compressive) strain and zero otherwise. It sets
    ''' Rupture when the strain passes the active model's limit, ec1 when unconfined and eccu when
    ''' confined. alpha is the strain relative to the peak strain.
    ''' </summary>
    Public Overrides Function Sigma(Epsilon As Single) As Single
        Dim alpha As Single

        alpha = -Epsilon / ec0
        If Epsilon >= 0 Then
            Sigma = 0
            Exit Function
        End If

        Select Case Confined
            Case 0
                If Epsilon < -ec1 Then
                    Rupture = True
                Else
                    Rupture = False
                End If
                ' Parabola-rectangle example: with ec0 = 0.002 and Epsilon = −0.001, alpha = 0.5
                ' and Sigma = −0.75·fcd; beyond ec0 the stress stays at −fcd.
                If alpha < 1 Then
                    Sigma = -alpha * (2 - alpha) * fcd
                    Exit Function
                Else
                    Sigma = -fcd
                    Exit Function
                End If
            Case 1
                alpha = Epsilon / ecc0
                If Epsilon < -eccu Then
                    Rupture = True
                Else
                    Rupture = False
                End If
                If alpha < 1 Then
                    Sigma = -alpha * (2 - alpha) * fccd
                    Exit Function
                Else
                    Sigma = -fccd
                    Exit Function
                End If
            Case 2
                If Epsilon < -eccu Then
                    Rupture = True
                Else
                    Rupture = False
                End If
                ' Here alpha is still −Epsilon/ec0, so the switch to the straight branch happens
                ' at the unconfined peak strain ec0; the line reaches −fccd when −Epsilon equals
                ' eccu.
                If alpha < 1 Then
                    Sigma = -a0 * (-Epsilon) ^ 2 - a1 * (-Epsilon)
                    Exit Function
                Else
                    Sigma = -fcd - (a1 + 2 * a0 * ec0) * (-Epsilon - ec0)
                    Exit Function
                End If
            Case 3
                alpha = Epsilon / ecc0
                If Epsilon < -eccu Then
                    Rupture = True
                Else
                    Rupture = False
                End If
                If alpha < 1 Then
                    Sigma = -alpha * (2 - alpha) * fccd
                    Exit Function
                Else
                    Sigma = -fccd
                    Exit Function
                End If
        End Select
    End Function
    'Serialization of a Material
    Public Sub Serialize(nfile As FileStream)
        ' Rck-based materials store only Rck, since post_init_set rebuilds the rest on load;
        ' others store fcd, ec0, ec1 and E. Confined is written as 1 for any non-zero value and 0
        ' otherwise.
        BDataFileBracketAdd(nfile)
        BinaryWrite(nfile, BFILE_ID, id)
        If Rck > 0 Then
            BinaryWrite(nfile, BFILE_RCK, Rck)
        Else
            BinaryWrite(nfile, BFILE_FCD, fcd)
            BinaryWrite(nfile, BFILE_EC0, ec0)
            BinaryWrite(nfile, BFILE_EC1, ec1)
            BinaryWrite(nfile, BFILE_E, E)
        End If

        If Confined Then
            BinaryWrite(nfile, BFILE_CONFINED, 1)
        Else
            BinaryWrite(nfile, BFILE_CONFINED, 0)
        End If
        BDataFileBracketClose(nfile)
    End Sub
    ''' <summary>
    ''' Reads tagged records in any order until the closing-bracket code; an unknown tag raises
    ''' error 200. A stored 1 sets Confined to −1, the integer value of True, and anything else sets
    ''' it to 0.
    ''' </summary>
    Public Sub inSerialize(nfile As FileStream)
        Dim icode As Byte
        BFileCheckAdd(nfile)
        Do
            icode = BinRead.GetCode(nfile)
            If icode = FileUtilities.BDATAFILE_BRACKET_CLOSE Then Exit Do
            Select Case icode
                Case BFILE_ID
                    id = BinRead.GetString(nfile, False)
                Case BFILE_RCK
                    Rck = BinRead.GetSingle(nfile)
                Case BFILE_FCD
                    fcd = BinRead.GetSingle(nfile)
                Case BFILE_EC0
                    ec0 = BinRead.GetSingle(nfile)
                Case BFILE_EC1
                    ec1 = BinRead.GetSingle(nfile)
                Case BFILE_E
                    E = BinRead.GetSingle(nfile)
                Case BFILE_CONFINED
                    If BinRead.GetInteger(nfile) = 1 Then
                        Confined = -1
                    Else
                        Confined = 0
                    End If
                Case Else
                    Error 200
            End Select
        Loop
        ' One more code past the closing bracket is consumed, then post_init_set rebuilds the
        ' derived values from whatever was read.
        icode = BinRead.GetCode(nfile)
        post_init_set()
    End Sub
    Public Overrides Function IsCompression() As Boolean
        Return True
    End Function
    Public Overrides Function IsTension() As Boolean
        Return False
    End Function
    Public Overrides Function HasUltimateEpsilon() As Boolean
        Return True
    End Function
    Public Overrides Function UltimateEpsilon() As Single
        ' Any non-zero Confined selects the confined limit eccu.
        If Confined Then
            Return eccu
        Else
            Return ec1
        End If
    End Function
End Class
''' <summary>
''' Remove shows a localized message box for an out-of-range index and leaves the list unchanged
''' instead of throwing.
''' </summary>
Public Class SBConcreteCollection
    Inherits CollectionBase
    Public Sub Add(SBConcrete As SBConcrete)
        List.Add(SBConcrete)
    End Sub
    Public Sub Remove(index As Integer)
        If index > Count - 1 Or index < 0 Then
            ShowMessage.MessageBox(Language.GetFromDictionary("SBConcreteCollection", "SBConcreteCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub
    Default Public ReadOnly Property Item(index As Integer) As SBConcrete
        Get
            Return CType(List.Item(index), SBConcrete)
        End Get
    End Property
    Public Property SBConcreteCollection(index As Integer) As SBConcrete
        Get
            Return CType(List.Item(index), SBConcrete)
        End Get
        Set(Value As SBConcrete)
            List.Item(index) = Value
        End Set
    End Property
    ''' <summary>
    ''' Returns the first material whose id equals name, or Nothing.
    ''' </summary>
    Public Overloads Function Find(name As String) As SBConcrete
        Dim SBConcrete As SBConcrete
        For Each SBConcrete In Me.List
            If SBConcrete.id = name Then
                Find = SBConcrete
                Exit Function
            End If
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Matches by reference rather than by id, and returns −1 when c is absent.
    ''' </summary>
    Public Overloads Function Find(c As SBConcrete) As Integer
        Dim i As Integer
        For i = 0 To List.Count - 1
            If List(i) Is c Then Return (i)
        Next
        Return -1
    End Function
End Class
