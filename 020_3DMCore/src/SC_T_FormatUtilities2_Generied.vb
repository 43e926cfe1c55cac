' Defines three model types: a typed list of texture references, a floor-section format, and a
' circular rebar set. The floor section keeps geometry and material fields for every slab kind.
' Only the group picked by Slab feeds SelfWeightArea and UpdateParameters, which derive the self
' weight per area and the values Ex, Ey, G, ni and s_eq. Serialize and inSerialize exchange all
' groups as tag/value pairs and recompute the derived values on load. GenerateMaterials then turns
' them into two SimpleMaterials. The rebar set spaces its bars evenly on a circle of radius r and
' maps centre and radius to device space for drawing.
Option Explicit On
Imports System.IO

''' <summary>
''' Typed list over CollectionBase that stores only TextureRef items; Remove reports a bad index to
''' the user instead of throwing.
''' </summary>
Public Class TextureRefCollection
    Inherits CollectionBase
    ''' <summary>
    ''' Appends at the end with no duplicate check, so the same TextureRef can be stored more than
    ''' once.
    ''' </summary>
    Public Sub Add(ByVal TextureRef As TextureRef)
        Me.List.Add(TextureRef)
    End Sub
    Public Sub Remove(ByVal index As Integer)
        ' A negative index or one at or past Count, e.g. index 3 with Count 3, only shows a
        ' localized message and leaves the list unchanged.
        If index > Count - 1 Or index < 0 Then
            ThemeManagementUI.ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("TextureRefCollection", "TextureRefCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub
    ''' <summary>
    ''' Default indexer with no range check of its own, so unlike Remove an out-of-range index fails
    ''' in the underlying list; the getter casts each stored item back to TextureRef.
    ''' </summary>
    Default Public Property TextureRefCollection(ByVal index As Integer) As TextureRef
        Get
            Return CType(Me.List(index), TextureRef)
        End Get
        Set(ByVal Value As TextureRef)
            Me.List(index) = Value
        End Set
    End Property
End Class
''' <summary>
''' Plain data holder for one texture: identifying index, name, description, image and the width and
''' height it covers.
''' </summary>
Public Class TextureRef
    Public Index As Integer
    Public Name As String
    Public Description As String
    Public Image As Image
    Public Width As Single
    Public Height As Single
    ''' <summary>
    ''' The constructor takes Index_ last, after name, description, image, width and height, which
    ''' differs from the order of the fields.
    ''' </summary>
    Public Sub New(ByVal n As String, ByVal descr As String, ByVal img As Image, ByVal w As Single, ByVal h As Single, ByVal Index_ As Integer)
        Index = Index_
        Name = n
        Description = descr
        Image = img
        Width = w
        Height = h
    End Sub
End Class
''' <summary>
''' Each slab kind has its own field group (LaCe, SoPi, Tavo, TaSo, Tave, Volt), and all groups are
''' kept and saved whatever Slab is.
''' </summary>
Public Class FloorSection
    Inherits PastableFormat
    'comandi in out
    Const BFILE_THICKNESS As Byte = 11
    ''' <summary>
    ''' Serialize never writes codes 11 to 22; inSerialize reads and discards their payload and
    ''' notes them through MaterialLoaded.
    ''' </summary>
    Const BFILE_SLAB As Byte = 12
    Const BFILE_MAT1 As Byte = 13
    Const BFILE_HS As Byte = 14
    Const BFILE_HC As Byte = 15
    Const BFILE_LT As Byte = 16
    Const BFILE_IT As Byte = 17
    Const BFILE_PIGNATTE As Byte = 18
    Const BFILE_SWA As Byte = 19
    Const BFILE_MAT2 As Byte = 20
    Const BFILE_SEC As Byte = 21
    Const BFILE_ST As Byte = 22
    Const BFILE_LaCe_hc As Byte = 23
    Const BFILE_LaCe_lt As Byte = 24
    Const BFILE_LaCe_hs As Byte = 25
    Const BFILE_LaCe_it As Byte = 26
    Const BFILE_LaCe_pignatte As Byte = 27
    Const BFILE_LaCe_matCls As Byte = 28
    Const BFILE_SoPi_hs As Byte = 29
    Const BFILE_SoPi_matSol As Byte = 30
    Const BFILE_Tavo_st As Byte = 31
    Const BFILE_Tavo_lt As Byte = 32
    Const BFILE_Tavo_ht As Byte = 33
    Const BFILE_Tavo_it As Byte = 34
    Const BFILE_Tavo_matTavo As Byte = 35
    Const BFILE_TaSo_st As Byte = 36
    Const BFILE_TaSo_lt As Byte = 37
    Const BFILE_TaSo_ht As Byte = 38
    Const BFILE_TaSo_it As Byte = 39
    Const BFILE_TaSo_hc As Byte = 40
    Const BFILE_TaSo_matTavo As Byte = 41
    Const BFILE_TaSo_matSol As Byte = 42
    Const BFILE_Tave_hc As Byte = 43
    Const BFILE_Tave_it As Byte = 44
    Const BFILE_Tave_tave As Byte = 45
    Const BFILE_Tave_matSol As Byte = 46
    Const BFILE_Tave_secPutr As Byte = 47
    Const BFILE_Volt_sc As Byte = 48
    Const BFILE_Volt_sv As Byte = 49
    Const BFILE_Volt_hs As Byte = 50
    Const BFILE_Volt_it As Byte = 51
    Const BFILE_Volt_matSol As Byte = 52
    Const BFILE_Volt_secPutr As Byte = 53
    ''' <summary>
    ''' Code 60 falls outside the running sequence; every code must stay unique because inSerialize
    ''' picks the field purely by its code value.
    ''' </summary>
    Const BFILE_Volt_voltine As Byte = 60
    Const BFILE_SW_A As Byte = 54
    Const BFILE_Ex As Byte = 55
    Const BFILE_Ey As Byte = 56
    Const BFILE_G As Byte = 57
    Const BFILE_ni As Byte = 58
    Const BFILE_s_eq As Byte = 59
    ''' <summary>
    ''' Picks which field group the weight and stiffness calculations read; Personalizzato makes
    ''' them keep the stored values.
    ''' </summary>
    Public Slab As SlabType
    '-------------------------------------
    Public LaCe_hc As Single
    Public LaCe_lt As Single
    Public LaCe_hs As Single
    Public LaCe_it As Single
    Public LaCe_pignatte As Single
    Public LaCe_matCls As SectionMaterial
    Public SoPi_hs As Single
    Public SoPi_matSol As SectionMaterial
    Public Tavo_st As Single
    Public Tavo_lt As Single
    Public Tavo_ht As Single
    Public Tavo_it As Single
    Public Tavo_matTavo As SectionMaterial
    Public TaSo_st As Single
    Public TaSo_lt As Single
    Public TaSo_ht As Single
    Public TaSo_it As Single
    Public TaSo_hc As Single
    Public TaSo_matTavo As SectionMaterial
    Public TaSo_matSol As SectionMaterial
    Public Tave_hc As Single
    Public Tave_it As Single
    Public Tave_tave As Single
    Public Tave_matSol As SectionMaterial
    Public Tave_secPutr As Section
    Public Volt_sc As Single
    Public Volt_sv As Single
    Public Volt_hs As Single
    Public Volt_it As Single
    Public Volt_voltine As Single
    Public Volt_matSol As SectionMaterial
    Public Volt_secPutr As Section
    ''' <summary>
    ''' Self weight per area. SelfWeightArea returns it unchanged for Personalizzato, so here it is
    ''' the user's value rather than a derived one.
    ''' </summary>
    Public SWA As Single
    ''' <summary>
    ''' Ex, Ey, G, ni and s_eq are overwritten by UpdateParameters for every slab kind except
    ''' Personalizzato.
    ''' </summary>
    Public Ex As Single
    Public Ey As Single
    Public G As Single
    Public ni As Single
    Public s_eq As Single
    ''' <summary>
    ''' Stays Nothing until GenerateMaterials runs; CopyFrom and inSerialize do not touch these two
    ''' fields.
    ''' </summary>
    Public MaterialBending As SimpleMaterial
    Public MaterialShearing As SimpleMaterial
    ''' <summary>
    ''' Leaves geometry at zero and materials at Nothing, and Slab reads as LateroCemento, the first
    ''' enum value; UpdateParameters needs LaCe_matCls set before it can run on such an object.
    ''' </summary>
    Public Sub New(ByVal m As Model)
        MyBase.New(m)
        FormatType = formatType.FloorSection
    End Sub
    ''' <summary>
    ''' Fills every group with defaults and reads item 0 of the model's ConcreteMaterials,
    ''' HLEMaterials and FrameSections lists, so each of those lists must hold at least one entry
    ''' first.
    ''' </summary>
    Public Sub New(ByVal name_ As String, ByVal m As Model, Optional ByVal txt1 As String = "", Optional ByVal txt2 As String = "")
        ' creo il FloorSection dopo avere assegnato il suo Nome
        ' principale ( = Nome file)
        MyBase.New(m)
        Name = name_
        FormatType = formatType.FloorSection
        Text1 = txt1
        Text2 = txt2
        Slab = SlabType.LateroCemento
        LaCe_hc = 4.0F
        LaCe_hs = 20.0F
        LaCe_lt = 8.0F
        LaCe_it = 33.0F
        ' These small constants are added as-is to the weight per area by SelfWeightArea, not
        ' multiplied by a material weight.
        LaCe_pignatte = 0.00008
        LaCe_matCls = CType(Me.Model.Elements.ConcreteMaterials.PastableFormatCollection(0), SectionMaterial)
        SoPi_hs = 20.0F
        SoPi_matSol = CType(Me.Model.Elements.ConcreteMaterials.PastableFormatCollection(0), SectionMaterial)
        Tavo_ht = 50.0F
        Tavo_it = 60.0F
        Tavo_lt = 30.0F
        Tavo_st = 5.0F
        Tavo_matTavo = CType(Me.Model.Elements.HLEMaterials.PastableFormatCollection(0), SectionMaterial)
        TaSo_hc = 4.0F
        TaSo_ht = 50.0F
        TaSo_it = 60.0F
        TaSo_lt = 30.0F
        TaSo_st = 5.0F
        TaSo_matSol = CType(Me.Model.Elements.ConcreteMaterials.PastableFormatCollection(0), SectionMaterial)
        TaSo_matTavo = CType(Me.Model.Elements.HLEMaterials.PastableFormatCollection(0), SectionMaterial)
        Tave_hc = 4.0F
        Tave_it = 60.0F
        Tave_tave = 0.00008
        Tave_matSol = CType(Me.Model.Elements.ConcreteMaterials.PastableFormatCollection(0), SectionMaterial)
        Tave_secPutr = CType(Me.Model.Elements.FrameSections.PastableFormatCollection(0), Section)
        Volt_hs = 25.0F
        Volt_it = 60.0F
        Volt_sc = 5.0F
        Volt_sv = 5.0F
        Volt_voltine = 0.00008
        Volt_matSol = CType(Me.Model.Elements.ConcreteMaterials.PastableFormatCollection(0), SectionMaterial)
        Volt_secPutr = CType(Me.Model.Elements.FrameSections.PastableFormatCollection(0), Section)
        ' SWA must be set before UpdateParameters and GenerateMaterials use it. With the defaults
        ' the LateroCemento thickness term is 4 + 16*8/33, about 7.88, times the concrete weight
        ' w, plus 0.00008.
        SWA = SelfWeightArea()
        UpdateParameters()
    End Sub
    ''' <summary>
    ''' Returns the weight per area for the current Slab. It yields 0 when a material or section
    ''' that kind needs is Nothing. It only returns the value, so callers must store it in SWA
    ''' themselves.
    ''' </summary>
    Public Function SelfWeightArea() As Single
        Select Case Slab
            Case SlabType.LateroCemento
                If Not LaCe_matCls Is Nothing Then
                    ' The depth hs minus hc is scaled by the ratio lt/it and added to hc to give
                    ' an equivalent thickness, which is then multiplied by the unit weight.
                    SelfWeightArea = LaCe_matCls.w * (LaCe_hc + (LaCe_hs - LaCe_hc) * LaCe_lt / LaCe_it) + LaCe_pignatte
                Else
                    SelfWeightArea = 0.0F
                End If
            Case SlabType.SolettaPiena
                If Not SoPi_matSol Is Nothing Then
                    SelfWeightArea = SoPi_matSol.w * SoPi_hs
                Else
                    SelfWeightArea = 0.0F
                End If
            Case SlabType.Tavolato
                If Not Tavo_matTavo Is Nothing Then
                    ' With the defaults the equivalent thickness is 5 + 50*30/60 = 30, multiplied
                    ' by the weight of Tavo_matTavo.
                    SelfWeightArea = Tavo_matTavo.w * (Tavo_st + Tavo_ht * Tavo_lt / Tavo_it)
                Else
                    SelfWeightArea = 0.0F
                End If
            Case SlabType.TavolatoESoletta
                ' Both materials are needed here; if either is Nothing the whole result is 0, not
                ' just that material's share.
                If Not TaSo_matSol Is Nothing And Not TaSo_matTavo Is Nothing Then
                    ' Defaults give 30 * TaSo_matTavo.w + 4 * TaSo_matSol.w, the same scaled
                    ' thickness as Tavolato plus the hc layer of the second material.
                    SelfWeightArea = TaSo_matTavo.w * (TaSo_st + TaSo_ht * TaSo_lt / TaSo_it) + TaSo_hc * TaSo_matSol.w
                Else
                    SelfWeightArea = 0.0F
                End If
            Case SlabType.Tavelloni
                If Not Tave_matSol Is Nothing And Not Tave_secPutr Is Nothing Then
                    ' The frame section's SelfWeight is spread over the spacing it, e.g. divided
                    ' by 60 with the defaults, and the constant Tave_tave is added at the end.
                    SelfWeightArea = Tave_matSol.w * Tave_hc + Tave_secPutr.SelfWeight / Tave_it + Tave_tave
                Else
                    SelfWeightArea = 0.0F
                End If
            Case SlabType.Voltine
                If Not Volt_matSol Is Nothing And Not Volt_secPutr Is Nothing Then
                    ' Only sc, it and the constant enter the weight here; Volt_sv and Volt_hs are
                    ' stored and saved but not read by this sum.
                    SelfWeightArea = Volt_matSol.w * Volt_sc + Volt_secPutr.SelfWeight / Volt_it + Volt_voltine
                Else
                    SelfWeightArea = 0.0F
                End If
            Case SlabType.Personalizzato
                SelfWeightArea = SWA
        End Select
    End Function
    ''' <summary>
    ''' Derives the values from the current Slab group. Unlike SelfWeightArea it dereferences
    ''' materials without Nothing checks, except for Tave_secPutr. G always comes from the main
    ''' material's E and ni.
    ''' </summary>
    Public Sub UpdateParameters()
        Select Case Slab
            Case SlabType.LateroCemento
                ' Ex scales E by the equivalent thickness over hc. Defaults give (4 + 8*16/33)/4,
                ' about 1.97, so Ex is about 1.97 E while Ey stays E.
                Ex = (LaCe_matCls.E * (LaCe_hc + LaCe_lt * (LaCe_hs - LaCe_hc) / LaCe_it)) / LaCe_hc
                Ey = LaCe_matCls.E
                s_eq = LaCe_hc
                ' Shear modulus from E and Poisson's ratio; for example ni = 0.2 gives G = E/2.4.
                G = LaCe_matCls.E / (2 * (1 + LaCe_matCls.ni))
                ni = LaCe_matCls.ni
            Case SlabType.SolettaPiena
                Ex = SoPi_matSol.E
                Ey = SoPi_matSol.E
                s_eq = SoPi_hs
                G = SoPi_matSol.E / (2 * (1 + SoPi_matSol.ni))
                ni = SoPi_matSol.ni
            Case SlabType.Tavolato
                ' Defaults give (5 + 30*50/60)/5 = 6, so Ex = 6 E, with thickness s_eq = st = 5.
                Ex = (Tavo_matTavo.E * (Tavo_st + Tavo_lt * Tavo_ht / Tavo_it)) / Tavo_st
                Ey = Tavo_matTavo.E
                s_eq = Tavo_st
                G = Tavo_matTavo.E / (2 * (1 + Tavo_matTavo.ni))
                ni = Tavo_matTavo.ni
            Case SlabType.TavolatoESoletta
                ' Defaults give Ex = E_sol + E_tavo*(5/4 + 1500/240) = E_sol + 7.5 E_tavo and Ey =
                ' E_sol + 1.25 E_tavo, both referred to the thickness hc.
                Ex = TaSo_matSol.E + TaSo_matTavo.E * (TaSo_st / TaSo_hc + (TaSo_lt * TaSo_ht) / (TaSo_it * TaSo_hc))
                Ey = TaSo_matSol.E + TaSo_matTavo.E * TaSo_st / TaSo_hc
                s_eq = TaSo_hc
                G = TaSo_matSol.E / (2 * (1 + TaSo_matSol.ni))
                ni = TaSo_matSol.ni
            Case SlabType.Tavelloni
                ' Without a frame section it shows a localized message naming this floor and sets
                ' Ex to 0. Ey, G, ni and s_eq are still computed from Tave_matSol.
                If Tave_secPutr Is Nothing Then
                    ThemeManagementUI.ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("FloorSection", "FloorSection_Msg001") & " """ & Name & """.")
                    Ex = 0
                Else
                    ' The section's axial stiffness, E times Area, is spread over the spacing it,
                    ' added to the material's E and divided by hc.
                    Ex = (Tave_matSol.E + Tave_secPutr.Material.E * Tave_secPutr.Area / Tave_it) / Tave_hc
                End If
                Ey = Tave_matSol.E
                s_eq = Tave_hc
                G = Tave_matSol.E / (2 * (1 + Tave_matSol.ni))
                ni = Tave_matSol.ni
            Case SlabType.Voltine
                ' The section stiffness per spacing is added to the stiffness of the sc layer and
                ' divided back by sc. This throws if Volt_secPutr is Nothing, since it has no
                ' check like the Tavelloni case.
                Ex = (Volt_matSol.E * Volt_sc + Volt_secPutr.Material.E * Volt_secPutr.Area / Volt_it) / Volt_sc
                Ey = Volt_matSol.E
                s_eq = Volt_sc
                G = Volt_matSol.E / (2 * (1 + Volt_matSol.ni))
                ni = Volt_matSol.ni
            ' These self-assignments leave the user's stored values untouched.
            Case SlabType.Personalizzato
                Ex = Ex
                Ey = Ey
                s_eq = s_eq
                G = G
                ni = ni
        End Select
    End Sub
    ''' <summary>
    ''' Writes the base fields, then every group as tag/value pairs whatever Slab is. References are
    ''' saved by Name only when not Nothing, so a missing one simply has no tag. The closing bracket
    ''' must come last, since inSerialize stops on it.
    ''' </summary>
    Public Overrides Sub Serialize(ByVal nfile As FileStream)
        MyBase.Serialize(nfile)
        ' Read back with GetInteger and cast to SlabType, so the enum's numeric values are what
        ' the file holds.
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_SLAB, Slab)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_LaCe_hc, LaCe_hc)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_LaCe_lt, LaCe_lt)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_LaCe_hs, LaCe_hs)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_LaCe_it, LaCe_it)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_LaCe_pignatte, LaCe_pignatte)
        If Not LaCe_matCls Is Nothing Then BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_LaCe_matCls, LaCe_matCls.Name)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_SoPi_hs, SoPi_hs)
        If Not SoPi_matSol Is Nothing Then BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_SoPi_matSol, SoPi_matSol.Name)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_Tavo_st, Tavo_st)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_Tavo_lt, Tavo_lt)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_Tavo_ht, Tavo_ht)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_Tavo_it, Tavo_it)
        If Not Tavo_matTavo Is Nothing Then BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_Tavo_matTavo, Tavo_matTavo.Name)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_TaSo_st, TaSo_st)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_TaSo_lt, TaSo_lt)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_TaSo_ht, TaSo_ht)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_TaSo_it, TaSo_it)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_TaSo_hc, TaSo_hc)
        If Not TaSo_matTavo Is Nothing Then BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_TaSo_matTavo, TaSo_matTavo.Name)
        If Not TaSo_matSol Is Nothing Then BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_TaSo_matSol, TaSo_matSol.Name)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_Tave_hc, Tave_hc)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_Tave_it, Tave_it)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_Tave_tave, Tave_tave)
        If Not Tave_matSol Is Nothing Then BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_Tave_matSol, Tave_matSol.Name)
        If Not Tave_secPutr Is Nothing Then BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_Tave_secPutr, Tave_secPutr.Name)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_Volt_sc, Volt_sc)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_Volt_sv, Volt_sv)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_Volt_hs, Volt_hs)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_Volt_it, Volt_it)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_Volt_voltine, Volt_voltine)
        If Not Volt_matSol Is Nothing Then BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_Volt_matSol, Volt_matSol.Name)
        If Not Volt_secPutr Is Nothing Then BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_Volt_secPutr, Volt_secPutr.Name)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_SW_A, SWA)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_Ex, Ex)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_Ey, Ey)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_G, G)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_ni, ni)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_s_eq, s_eq)
        BaseLyr.FileUtilities.BDataFileBracketClose(nfile)
    End Sub
    ''' <summary>
    ''' The base reads its own fields and returns the first code it did not handle. The loop then
    ''' handles each tag's payload and reads the next code until the closing bracket. Names are
    ''' resolved through Model.Finder, so the materials and frame sections must already be in the
    ''' model.
    ''' </summary>
    Public Overrides Function inSerialize(ByVal nfile As FileStream) As Byte
        Dim inbyte = MyBase.inSerialize(nfile)
        Dim MaterialLoaded As Boolean = False
        Do
            Select Case inbyte
                ' Codes 11 and 13 to 22 are read and thrown away; all but 11 set MaterialLoaded,
                ' which shows a single message when the close is reached.
                Case BFILE_THICKNESS
                    BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_SLAB
                    Slab = CType(BaseLyr.BinRead.GetInteger(nfile), SlabType)
                Case BFILE_MAT1, BFILE_MAT2
                    BaseLyr.BinRead.GetString(nfile)
                    MaterialLoaded = True
                Case BFILE_SEC
                    BaseLyr.BinRead.GetString(nfile)
                    MaterialLoaded = True
                Case BFILE_HS, BFILE_HC, BFILE_ST
                    BaseLyr.BinRead.GetSingle(nfile)
                    MaterialLoaded = True
                Case BFILE_LT, BFILE_IT, BFILE_PIGNATTE
                    BaseLyr.BinRead.GetSingle(nfile)
                    MaterialLoaded = True
                Case BFILE_SWA
                    BaseLyr.BinRead.GetSingle(nfile)
                    MaterialLoaded = True
                Case BFILE_LaCe_hc
                    LaCe_hc = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_LaCe_lt
                    LaCe_lt = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_LaCe_hs
                    LaCe_hs = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_LaCe_it
                    LaCe_it = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_LaCe_pignatte
                    LaCe_pignatte = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_LaCe_matCls
                    ' The name is looked up in the model; whatever the finder returns for an
                    ' unknown name becomes the reference.
                    LaCe_matCls = Model.Finder.FindSectionMaterial(BaseLyr.BinRead.GetString(nfile))
                Case BFILE_SoPi_hs
                    SoPi_hs = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_SoPi_matSol
                    SoPi_matSol = Model.Finder.FindSectionMaterial(BaseLyr.BinRead.GetString(nfile))
                Case BFILE_Tavo_st
                    Tavo_st = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_Tavo_lt
                    Tavo_lt = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_Tavo_ht
                    Tavo_ht = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_Tavo_it
                    Tavo_it = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_Tavo_matTavo
                    Tavo_matTavo = Model.Finder.FindSectionMaterial(BaseLyr.BinRead.GetString(nfile))
                Case BFILE_TaSo_st
                    TaSo_st = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_TaSo_lt
                    TaSo_lt = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_TaSo_ht
                    TaSo_ht = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_TaSo_it
                    TaSo_it = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_TaSo_hc
                    TaSo_hc = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_TaSo_matTavo
                    TaSo_matTavo = Model.Finder.FindSectionMaterial(BaseLyr.BinRead.GetString(nfile))
                Case BFILE_TaSo_matSol
                    TaSo_matSol = Model.Finder.FindSectionMaterial(BaseLyr.BinRead.GetString(nfile))
                Case BFILE_Tave_hc
                    Tave_hc = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_Tave_it
                    Tave_it = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_Tave_tave
                    Tave_tave = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_Tave_matSol
                    Tave_matSol = Model.Finder.FindSectionMaterial(BaseLyr.BinRead.GetString(nfile))
                Case BFILE_Tave_secPutr
                    Tave_secPutr = Model.Finder.FindFrameSection(BaseLyr.BinRead.GetString(nfile))
                Case BFILE_Volt_sc
                    Volt_sc = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_Volt_sv
                    Volt_sv = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_Volt_hs
                    Volt_hs = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_Volt_it
                    Volt_it = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_Volt_matSol
                    Volt_matSol = Model.Finder.FindSectionMaterial(BaseLyr.BinRead.GetString(nfile))
                Case BFILE_Volt_secPutr
                    Volt_secPutr = Model.Finder.FindFrameSection(BaseLyr.BinRead.GetString(nfile))
                Case BFILE_Volt_voltine
                    Volt_voltine = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_SW_A
                    SWA = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_Ex
                    Ex = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_Ey
                    Ey = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_G
                    G = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_ni
                    ni = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_s_eq
                    s_eq = BaseLyr.BinRead.GetSingle(nfile)
                Case BaseLyr.FileUtilities.BDATAFILE_BRACKET_CLOSE
                    ' Reads one more code after the closing bracket before leaving the loop.
                    BaseLyr.BinRead.GetCode(nfile)
                    If MaterialLoaded Then ThemeManagementUI.ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("FloorSection", "FloorSection_Msg002") & vbCrLf & vbCrLf & lang3dm.Language.GetFromDictionary("FloorSection", "FloorSection_Msg003"))
                    ' Recomputes the derived values from the loaded geometry and replaces the Ex,
                    ' Ey, G, ni and s_eq just read, except for Personalizzato; SWA is not
                    ' recomputed here.
                    Me.UpdateParameters()
                    Exit Do
                Case Else
                    ' An unknown code raises runtime error 200 and ends the read partway through
                    ' the stream.
                    Error 200
            End Select
            inbyte = BaseLyr.BinRead.GetCode(nfile)
        Loop
    End Function
    ''' <summary>
    ''' PF must be a FloorSection or each CType throws. References are assigned, not looked up
    ''' again, and MaterialBending, MaterialShearing and the derived values are not recomputed.
    ''' </summary>
    Public Overrides Sub CopyFrom(ByVal PF As PastableFormat)
        MyBase.CopyFrom(PF)
        Slab = CType(PF, FloorSection).Slab
        LaCe_hc = CType(PF, FloorSection).LaCe_hc
        LaCe_hs = CType(PF, FloorSection).LaCe_hs
        LaCe_it = CType(PF, FloorSection).LaCe_it
        LaCe_lt = CType(PF, FloorSection).LaCe_lt
        LaCe_matCls = CType(PF, FloorSection).LaCe_matCls
        LaCe_pignatte = CType(PF, FloorSection).LaCe_pignatte
        SoPi_hs = CType(PF, FloorSection).SoPi_hs
        SoPi_matSol = CType(PF, FloorSection).SoPi_matSol
        Tavo_ht = CType(PF, FloorSection).Tavo_ht
        Tavo_it = CType(PF, FloorSection).Tavo_it
        Tavo_lt = CType(PF, FloorSection).Tavo_lt
        Tavo_matTavo = CType(PF, FloorSection).Tavo_matTavo
        Tavo_st = CType(PF, FloorSection).Tavo_st
        TaSo_hc = CType(PF, FloorSection).TaSo_hc
        TaSo_ht = CType(PF, FloorSection).TaSo_ht
        TaSo_it = CType(PF, FloorSection).TaSo_it
        TaSo_lt = CType(PF, FloorSection).TaSo_lt
        TaSo_matSol = CType(PF, FloorSection).TaSo_matSol
        TaSo_matTavo = CType(PF, FloorSection).TaSo_matTavo
        TaSo_st = CType(PF, FloorSection).TaSo_st
        Tave_hc = CType(PF, FloorSection).Tave_hc
        Tave_it = CType(PF, FloorSection).Tave_it
        Tave_matSol = CType(PF, FloorSection).Tave_matSol
        Tave_secPutr = CType(PF, FloorSection).Tave_secPutr
        Tave_tave = CType(PF, FloorSection).Tave_tave
        Volt_hs = CType(PF, FloorSection).Volt_hs
        Volt_it = CType(PF, FloorSection).Volt_it
        Volt_matSol = CType(PF, FloorSection).Volt_matSol
        Volt_sc = CType(PF, FloorSection).Volt_sc
        Volt_secPutr = CType(PF, FloorSection).Volt_secPutr
        Volt_sv = CType(PF, FloorSection).Volt_sv
        Volt_voltine = CType(PF, FloorSection).Volt_voltine
        Ex = CType(PF, FloorSection).Ex
        Ey = CType(PF, FloorSection).Ey
        G = CType(PF, FloorSection).G
        ni = CType(PF, FloorSection).ni
        s_eq = CType(PF, FloorSection).s_eq
        SWA = CType(PF, FloorSection).SWA
    End Sub
    ''' <summary>
    ''' Builds two new SimpleMaterials named after this floor on each call, replacing the previous
    ''' references. For current values, call it after UpdateParameters and after SWA is set.
    ''' </summary>
    Public Sub GenerateMaterials()
        MaterialBending = New SimpleMaterial(Model, 0, "_" & Name & "_floor_E_", Model.MatTypeLinearElastic, Nothing)
        MaterialBending.SetProp(Ex, "Mod", 0)
        MaterialBending.SetProp(Ey, "Mod", 1)
        ' The weight is the per-area value times the equivalent thickness, e.g. SWA 5 and s_eq 4
        ' give 20.
        MaterialBending.SetProp(SWA * s_eq, "w", -1)
        MaterialBending.Generated = True
        MaterialBending.GeneratedBy = Me
        MaterialShearing = New SimpleMaterial(Model, 0, "_" & Name & "_floor_G_", Model.MatTypeLinearElastic, Nothing)
        MaterialShearing.SetProp(G, "Mod", 0)
        MaterialShearing.SetProp(ni, "Mod", 1)
        ' The shear material gets zero weight, so the floor's weight is carried once, by the
        ' bending material.
        MaterialShearing.SetProp(0.0F, "w", -1)
        MaterialShearing.Generated = True
        MaterialShearing.GeneratedBy = Me
    End Sub
    ''' <summary>
    ''' The member order fixes the integers saved by Serialize, so inserting or reordering members
    ''' would change how existing files read back.
    ''' </summary>
    Public Enum SlabType
        LateroCemento
        SolettaPiena
        Tavolato
        TavolatoESoletta
        Tavelloni
        Voltine
        Personalizzato
    End Enum
End Class
''' <summary>
''' Rebar set whose bars lie on a circle of radius r centred at the origin; d is kept equal to 2r
''' for drawing.
''' </summary>
Public Class SectionShapeRebarCircular
    Inherits SectionShapeRebarSet
    Public r As Single
    Public d As Single
    ''' <summary>
    ''' Sets d alongside r; SetPosition must be used later to keep the two in step.
    ''' </summary>
    Public Sub New(ByVal descr As String, ByVal r_ As Single)
        MyBase.New(descr)
        r = r_
        d = 2 * r_
    End Sub
    Public Sub New(ByVal PF As SectionShapeRebarCircular)
        MyBase.New(PF)
        CopyFrom(PF)
    End Sub
    Public Overloads Sub CopyFrom(ByVal PF As SectionShapeRebarCircular)
        MyBase.CopyFrom(PF)
        Me.r = PF.r
        Me.d = PF.d
    End Sub
    Public Sub SetPosition(ByVal r_ As Single)
        r = r_
        d = 2 * r_
    End Sub
    ''' <summary>
    ''' One bar goes at the centre. Otherwise bars are spaced 2π/GrandTotal apart starting at (0,
    ''' r), e.g. four bars give (0,r), (r,0), (0,-r), (-r,0). Every bar uses the diameter fi(0).
    ''' </summary>
    Public Overrides Sub SetRebars(ByVal ct As Integer, ByVal n() As Integer, ByVal fi() As Integer)
        MyBase.SetRebars(ct, n, fi)
        If GrandTotal = 1 Then
            Rebars.Add(New Rebar(fi(0), 0, 0))
            Exit Sub
        End If
        ' With GrandTotal 0 this floating division gives infinity rather than an error, and the
        ' loop below does not run.
        Dim delta_idx As Single = 2 * Math.PI / GrandTotal
        For i As Integer = 0 To GrandTotal - 1
            Rebars.Add(New Rebar(fi(0), r * Math.Sin(i * delta_idx), r * Math.Cos(i * delta_idx)))
        Next
    End Sub
    ''' <summary>
    ''' Rebuilds the same circular layout from the stored Diameter(0) instead of new input arrays.
    ''' </summary>
    Public Overrides Sub RefreshRebars()
        MyBase.RefreshRebars()
        If GrandTotal = 1 Then
            Rebars.Add(New Rebar(Diameter(0), 0, 0))
            Exit Sub
        End If
        Dim delta_idx As Single = 2 * Math.PI / GrandTotal
        For i As Integer = 0 To GrandTotal - 1
            Rebars.Add(New Rebar(Diameter(0), r * Math.Sin(i * delta_idx), r * Math.Cos(i * delta_idx)))
        Next
    End Sub
    Public Overrides Sub DrawLine(ByVal gr As Graphics, ByVal pen As Pen)
        ' Draws the circle in the current world coordinates using the bounding square from (-r,-r)
        ' with side d.
        gr.DrawEllipse(pen, -r, -r, d, d)
    End Sub
    Public Overrides Function GetSetType() As SectionShapeRebarSet.SetTypeEnum
        GetSetType = SetTypeEnum.Circular
    End Function
    ''' <summary>
    ''' Maps the centre and one point on the circle from world to device coordinates. This must run
    ''' before GetTransformedRadius and GetTransformedCenter, and TransformedPoints needs at least
    ''' two slots.
    ''' </summary>
    Public Overrides Sub TransformPoints(ByVal gr As Graphics)
        TransformedPoints(0) = New PointF(0.0F, 0.0F)
        TransformedPoints(1) = New PointF(r, 0.0F)
        gr.TransformPoints(Drawing2D.CoordinateSpace.Device, Drawing2D.CoordinateSpace.World, TransformedPoints)
    End Sub
    Public Function GetTransformedRadius() As Single
        ' The device-space radius is the planar distance between the two mapped points, with z
        ' fixed at 0.
        Return BaseLyr.UtilBase.DistanceBetween(TransformedPoints(0).X, TransformedPoints(0).Y, 0, TransformedPoints(1).X, TransformedPoints(1).Y, 0)
    End Function
    Public Function GetTransformedCenter() As BaseLyr.Vector2F
        Return New BaseLyr.Vector2F(TransformedPoints(0).X, TransformedPoints(0).Y, 0, False)
    End Function
End Class
