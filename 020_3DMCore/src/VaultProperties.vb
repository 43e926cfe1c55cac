Imports BaseLyr

''' <summary>
''' Class for Visibility Layer
''' </summary>
''' <remarks></remarks>
Public Class VaultProperties
    Public Vaultshape As VaultShapeEnum  'Type of vault. Used by VaultCreator to setup the GDWizard 
    Public Enum VaultShapeEnum
        Custom = -1     'a personalized vault
        Barrel = 0      'no abutimenti, non lesena
        Cross = 1       'same as androna
        Padiglione = 2
        Schifo = 3
        Dome = 4        'Dome
    End Enum

    Public FullVault As Boolean                      'True for full vault, False for Calotta

    Public Radius As Single
    Public Ribbed As Boolean  'True for ribbed vaults
    Public RibbedDiagonal As Boolean  'True for ribbed-diagonal vaults

    Public MaxElementSize As Single
    Public Geometric_Ratio As Single

    Public ThicknessKey As Single
    Public ThicknessBase As Single
    Public ThicknessLaw As ThicknessLawEnum                  'Thickness law

    Public Enum ThicknessLawEnum
        Constant = 0    'Same thickness in the entire vault. Can be used in previous versions
        Linear = 1      'Thickness decreases with simple rules
        Quadratic = 2   'Thickness decreases quadratically, SUGGESTED. The base thickness is equal to the linear case
    End Enum

    Public RibThickness As Single, RibSize As Single
    Public DiagonalRibThickness As Single, DiagonalRibSize As Single
    Public Larghezza_piedritto As Single 'Così è più facile gestire larghezze diverse, ma non si sa mai...
    Public ShiftAngle As Single                         'some literary things to shift the ribs in longitudinal sense
    Public RibNumber As Integer                          '... beyond all the rules...

    Public Height As Single '--- INSERITO PER LA DEFINIZIONE DELLE CALOTTE 

    Public Orient As Boolean      'Keep orientation of the vault (true=inverse)
    Public mat As MasonryMaterial    'Material 
    Public z As Single                                  'No more constant height
    Public Points As Vector2FCollection 'removed z and angle


    ''' <summary>
    ''' Radius is derived from the points: Barrel needs at least two points (three when Orient is
    ''' False), Cross needs three.
    ''' </summary>
    Public Sub New(ByVal VaultShape_ As VaultShapeEnum, ByVal Points_ As Vector2FCollection, ByVal Orient_ As Boolean, ByVal z_ As Single,
                   ByVal Thickness_ As Single, ByVal ThicknessBase_ As Single, ByVal Height_ As Single, ByVal Mat_ As MasonryMaterial, ByVal Ribbed_ As Boolean, ByVal RibThickness_ As Single, ByVal RibSize_ As Single, ByVal CircularBarrell_ As Boolean,
                   ByVal ThicknessLaw_ As ThicknessLawEnum, ByVal MaxElementSize_ As Single,
                   ByVal DiagonalRibThickness_ As Single, ByVal DiagonalRibSize_ As Single, ByVal Larghezza_piedritto_ As Single, ByVal Geometric_Ratio_ As Single, ByVal ShiftAngle_ As Single, ByVal RibNumber_ As Integer)

        Vaultshape = VaultShape_
        MaxElementSize = MaxElementSize_
        Geometric_Ratio = Geometric_Ratio_
        ' Each point is rebuilt with New Vector2F, so the collection is not the caller's.
        Points = New Vector2FCollection
        For Each p As Vector2F In Points_
            Points.Add(New Vector2F(p))
        Next

        FullVault = CircularBarrell_
        ThicknessKey = Thickness_
        ThicknessBase = ThicknessBase_
        ThicknessLaw = ThicknessLaw_

        Orient = Orient_
        z = z_
        mat = Mat_
        Ribbed = Ribbed_
        Height = Height_

        Select Case Vaultshape
            Case VaultShapeEnum.Barrel
                ' Half the span between points 0 and 1, or 1 and 2 when Orient is False. Example:
                ' (0,0), (600,0), (600,400) give 300 or 200.
                If Orient_ Then
                    Radius = UtilBase.DistanceBetween(Points.Vector2FCollection(0), Points.Vector2FCollection(1)) / 2
                Else
                    Radius = UtilBase.DistanceBetween(Points.Vector2FCollection(1), Points.Vector2FCollection(2)) / 2
                End If
            Case VaultShapeEnum.Cross
                Dim B As Single = UtilBase.DistanceBetween(Points.Vector2FCollection(0), Points.Vector2FCollection(1))
                Dim H As Single = UtilBase.DistanceBetween(Points.Vector2FCollection(1), Points.Vector2FCollection(2))

                ' Half the shorter side. Example: B=600, H=400 give Radius 200.
                If B > H Then
                    Radius = H / 2
                Else
                    Radius = B / 2
                End If
            Case VaultShapeEnum.Dome
                If FullVault Then
                    Height = Height_
                End If
            ' Padiglione, Schifo and Custom reach here and raise run-time error 200.
            Case Else
                Error 200

        End Select


        ' Rib values are stored only for ribbed vaults; otherwise they stay 0. Diagonal ribs are
        ' given by a nonzero diagonal rib thickness and size.
        If Ribbed Then
            RibThickness = RibThickness_
            RibSize = RibSize_
            ShiftAngle = ShiftAngle_
            RibNumber = RibNumber_
        End If

        RibbedDiagonal = DiagonalRibThickness_ <> 0 And DiagonalRibSize_ <> 0
        If RibbedDiagonal Then
            DiagonalRibThickness = DiagonalRibThickness_
            DiagonalRibSize = DiagonalRibSize_
        End If

        Larghezza_piedritto = Larghezza_piedritto_

    End Sub

    ''' <summary>
    ''' Defaults for a new vault on the given points: constant-thickness barrel at the model base
    ''' level.
    ''' </summary>
    Public Sub New(ByVal m As Model, ByVal points_ As TDBPointCollection)
        'VALORI DI DEFAULT
        Vaultshape = VaultShapeEnum.Barrel
        Points = New Vector2FCollection
        For Each p As TDBPoint In points_
            Points.Add(p.Point)
        Next

        Orient = True
        FullVault = True
        ThicknessLaw = ThicknessLawEnum.Constant

        ThicknessKey = 10
        ThicknessBase = 10

        ' Takes the first masonry material, so the model needs at least one.
        mat = CType(m.Elements.MasonryMaterials.PastableFormatCollection(0), MasonryMaterial)
        z = m.BaseLevel
        Radius = 300

        MaxElementSize = 50
        Geometric_Ratio = 0.5
        Ribbed = False
        RibThickness = 10
        RibSize = 10
        RibbedDiagonal = False
        DiagonalRibThickness = 10
        DiagonalRibSize = 10
        Larghezza_piedritto = 5
        ShiftAngle = 0
        RibNumber = 4
        ' Uses the default Radius just set, so Height starts at 300.
        Height = Radius

    End Sub
    Public Sub New(ByVal VaultProperties_ As VaultProperties)

        Vaultshape = VaultProperties_.Vaultshape
        Points = New Vector2FCollection
        For Each p As Vector2F In VaultProperties_.Points
            Points.Add(New Vector2F(p))
        Next
        Orient = VaultProperties_.Orient
        FullVault = VaultProperties_.FullVault

        ThicknessKey = VaultProperties_.ThicknessKey
        ThicknessBase = VaultProperties_.ThicknessBase
        ThicknessLaw = VaultProperties_.ThicknessLaw

        mat = VaultProperties_.mat
        z = VaultProperties_.z
        Radius = VaultProperties_.Radius
        MaxElementSize = VaultProperties_.MaxElementSize
        Geometric_Ratio = VaultProperties_.Geometric_Ratio
        Ribbed = VaultProperties_.Ribbed
        ' Rib values are copied only when the flags are set; otherwise they stay 0.
        If Ribbed Then
            RibThickness = VaultProperties_.RibThickness
            RibSize = VaultProperties_.RibSize
            ShiftAngle = VaultProperties_.ShiftAngle
            RibNumber = VaultProperties_.RibNumber
        End If

        RibbedDiagonal = VaultProperties_.RibbedDiagonal
        If RibbedDiagonal Then
            DiagonalRibThickness = VaultProperties_.DiagonalRibThickness
            DiagonalRibSize = VaultProperties_.DiagonalRibSize
        End If


        Larghezza_piedritto = VaultProperties_.Larghezza_piedritto


        Height = VaultProperties_.Height

    End Sub


End Class
