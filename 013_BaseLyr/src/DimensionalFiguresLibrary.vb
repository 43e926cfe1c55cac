' Holds the shared DimensionalFigure instances used across the program, each built from exponents
' passed in length, force, time constructor order. They are Nothing until
' InitDimensionalFiguresLibrary runs, so it must be called before any figure is used. Calling it
' again replaces every instance along with its synonyms.
Imports lang3dm
Imports ThemeManagementUI
Imports BaseLyr.ScreenCapture


Public Module DimensionalFiguresLibrary

    'Valori Adimensionali
    Public dfPure As DimensionalFigure
    Public dfPercent As DimensionalFigure
    Public dfPermill As DimensionalFigure

    'FLT - Grandezze Base
    Public dfForce As DimensionalFigure
    Public dfMoment As DimensionalFigure
    Public dfCurvature As DimensionalFigure
    Public dfLen As DimensionalFigure
    Public dfVelocity As DimensionalFigure
    Public dfAcceleration As DimensionalFigure

    Public dfArea As DimensionalFigure
    Public dfTime As DimensionalFigure
    Public dfMass As DimensionalFigure
    Public dfMassPerLen As DimensionalFigure
    Public dfDensity As DimensionalFigure
    Public dfGrammar As DimensionalFigure
    Public dfTension As DimensionalFigure
    'FLT - Rigidezza
    Public dfStiffness As DimensionalFigure
    Public dfRotationalStiffness As DimensionalFigure
    Public dfForcePerLen As DimensionalFigure
    Public dfForcePerSurface As DimensionalFigure
    Public dfForcePerVolume As DimensionalFigure
    Public dfInertiaMoment As DimensionalFigure
    Public dfStaticMoment As DimensionalFigure

    Public dfLen3 As DimensionalFigure
    Public dfLen4 As DimensionalFigure

    Public dfOneOverLen As DimensionalFigure
    Public dfAngularFrequency As DimensionalFigure

    'Inizializza la libreria di grandezze del 3DMacro
    Public Sub InitDimensionalFiguresLibrary()

        dfPure = New DimensionalFigure(0, 0, 0)
        ' Percent and per-mill have the same zero exponents as dfPure and differ only in their
        ' multiplier, which changes UnitText but not IsEqual.
        dfPercent = New DimensionalFigure(0, 0, 0, DimensionalFigure.OverallMultiplierEnum.PerCent)
        dfPermill = New DimensionalFigure(0, 0, 0, DimensionalFigure.OverallMultiplierEnum.PerMill)
        dfForce = New DimensionalFigure(0, 1, 0)
        dfMoment = New DimensionalFigure(1, 1, 0)
        dfLen = New DimensionalFigure(1, 0, 0)
        dfVelocity = New DimensionalFigure(1, 0, -1)
        dfAcceleration = New DimensionalFigure(1, 0, -2)
        dfOneOverLen = New DimensionalFigure(-1, 0, 0)
        dfLen3 = New DimensionalFigure(3, 0, 0)
        dfLen4 = New DimensionalFigure(4, 0, 0)

        dfCurvature = New DimensionalFigure(-1, 0, 0)
        dfArea = New DimensionalFigure(2, 0, 0)
        dfInertiaMoment = New DimensionalFigure(4, 0, 0)
        dfStaticMoment = New DimensionalFigure(3, 0, 0)

        dfTime = New DimensionalFigure(0, 0, 1)
        ' Mass is expressed in this force-based system as force times time squared over length,
        ' (-1, 1, 2). Mass per length, density and grammar keep the force and time powers but take
        ' further length powers.
        dfMass = New DimensionalFigure(-1, 1, 2)
        dfMassPerLen = New DimensionalFigure(-2, 1, 2)
        dfDensity = New DimensionalFigure(-4, 1, 2)
        dfGrammar = New DimensionalFigure(-3, 1, 2)
        dfTension = New DimensionalFigure(-2, 1, 0)
        dfStiffness = New DimensionalFigure(-1, 1, 0)

        ' Several figures share exponents: moment and rotational stiffness (1, 1, 0), curvature
        ' and one-over-length, stiffness and force per length, tension and force per surface.
        ' IsEqual treats each pair as equal, but each instance keeps its own synonyms.
        dfRotationalStiffness = New DimensionalFigure(1, 1, 0)
        dfForcePerLen = New DimensionalFigure(-1, 1, 0)
        dfForcePerSurface = New DimensionalFigure(-2, 1, 0)
        dfForcePerVolume = New DimensionalFigure(-3, 1, 0)
        dfAngularFrequency = New DimensionalFigure(0, 0, -1)

        ' Synonyms attach to individual instances, so "Kg" or "Ton" appears only for dfMass and
        ' only when CheckSet matches the supplied unit set. The time unit name comes from the
        ' language dictionary.
        dfMass.AddSynonym("Kg", "Newton", "Metro", Language.GetFromDictionary("DimensionalFiguresLibrary", "DimensionalFiguresLibrary_Msg001"))
        dfMass.AddSynonym("Ton", "ChiloNewton", "Metro", Language.GetFromDictionary("DimensionalFiguresLibrary", "DimensionalFiguresLibrary_Msg002"))
        dfMassPerLen.AddSynonym("Kg/m", "Newton", "Metro", Language.GetFromDictionary("DimensionalFiguresLibrary", "DimensionalFiguresLibrary_Msg003"))
        dfMassPerLen.AddSynonym("Ton/m", "ChiloNewton", "Metro", Language.GetFromDictionary("DimensionalFiguresLibrary", "DimensionalFiguresLibrary_Msg004"))
        ' dfTension and dfForcePerSurface each get their own MPa synonym because lookup is per
        ' instance, even though their exponents match.
        dfTension.AddSynonym("MPa", "Newton", Language.GetFromDictionary("DimensionalFiguresLibrary", "DimensionalFiguresLibrary_Msg005"), Language.GetFromDictionary("DimensionalFiguresLibrary", "DimensionalFiguresLibrary_Msg006"))
        dfForcePerSurface.AddSynonym("MPa", "Newton", Language.GetFromDictionary("DimensionalFiguresLibrary", "DimensionalFiguresLibrary_Msg007"), Language.GetFromDictionary("DimensionalFiguresLibrary", "DimensionalFiguresLibrary_Msg008"))

        ' Uses the factor overload, so this synonym is defined by a number rather than by unit
        ' names.
        dfAcceleration.AddSynonym("g", 980.7)

    End Sub

End Module
