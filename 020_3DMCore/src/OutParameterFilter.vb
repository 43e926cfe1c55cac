Option Explicit On
Imports ModDB3DM
Imports LicenseUti

''' <summary>
''' Classe parametri di filtro di struttura
''' </summary>
Public Class OutParameterFilter

    ''' <summary>
    ''' Flags are plain fields that start False, so a new filter reads no output until a preset
    ''' runs. Each preset assigns every flag, so a new flag must be added to every preset and to
    ''' Reverse, or it keeps its old value.
    ''' </summary>
    Public PanD As Boolean ' Spostamenti Pannello
    Public PanF As Boolean ' Forze Pannello
    Public PanS As Boolean ' Tensione equivalente Pannello
    Public PanSt As Boolean ' tensione Pannello

    Public QuaD As Boolean ' Spostamenti Pannello
    Public QuaF As Boolean ' Forze Pannello
    Public QuaS As Boolean ' Tensione equivalente Pannello
    Public QuaSt As Boolean ' tensione Pannello

    Public VerD As Boolean ' Spostamenti vertice
    Public VerF As Boolean ' Forze di vincolo vertice

    Public BodD As Boolean ' Spostamenti solido
    Public BodF As Boolean ' Forze di inerzia solido

    Public IntD As Boolean ' Spostamenti punti interpolazione
    Public IntF As Boolean ' Forze di interpolazione
    Public IntS As Boolean ' Tensione equivalente punti interpolazione
    Public IntSt As Boolean ' tensione punti interpolazione

    Public FrmD As Boolean ' Spostamenti punti frame
    Public FrmF As Boolean ' Forze di interpolazione frame
    Public FrmS As Boolean ' Tensione punti interpolazione frame
    Public FrmSt As Boolean ' tensione punti interpolazione frame

    Public NliD As Boolean ' Spostamenti punti nliset
    Public NliF As Boolean ' Forze punti nliset
    ''' <summary>
    ''' Setta gli Output da ricercare per la struttura deformata
    ''' </summary>
    Public Sub SetDeformedShape()
        ' Spostamenti Pannello
        PanD = True
        PanF = False
        PanS = False
        PanSt = False
        ' Spostamenti Pannello
        QuaD = True
        QuaF = False
        QuaS = False
        QuaSt = False
        ' Spostamenti vertice
        VerD = True
        VerF = False
        ' Spostamenti solido
        BodD = True
        BodF = False
        ' Spostamenti punti interpolazione
        IntD = True
        IntF = False
        IntS = False
        IntSt = False
        ' Spostamenti punti frame
        FrmD = True
        FrmF = False
        FrmS = False
        FrmSt = False
        ' Non-linear set displacements are also read, so this preset selects every displacement
        ' flag and nothing else.
        NliD = True
        NliF = False

    End Sub
    ''' <summary>
    ''' Setta gli Output da ricercare per le forze
    ''' </summary>
    Public Sub SetForceParameter()
        ' Spostamenti Pannello
        PanD = False
        PanF = True
        PanS = False
        PanSt = False
        ' Spostamenti Pannello
        QuaD = False
        QuaF = True
        QuaS = False
        QuaSt = False
        ' Spostamenti vertice
        VerD = False
        VerF = True
        ' Spostamenti solido
        BodD = False
        BodF = True
        ' Spostamenti punti interpolazione
        IntD = False
        IntF = True
        ' Equivalent stress is read with forces only at interpolation and frame points; panels and
        ' quadrilaterals keep it off, and plain stress stays off everywhere.
        IntS = True
        IntSt = False
        ' Spostamenti punti frame
        FrmD = False
        FrmF = True
        FrmS = True
        FrmSt = False
        NliD = False
        NliF = True
    End Sub
    ''' <summary>
    ''' Setta ogni parametro di filtro di struttura a False
    ''' </summary>
    Public Sub SetNone()
        ' Spostamenti Pannello
        PanD = False
        PanF = False
        PanS = False
        PanSt = False
        ' This leaves the same state as a newly created filter.
        QuaD = False
        QuaF = False
        QuaS = False
        QuaSt = False
        ' Spostamenti vertice
        VerD = False
        VerF = False
        ' Spostamenti solido
        BodD = False
        BodF = False
        ' Spostamenti punti interpolazione
        IntD = False
        IntF = False
        IntS = False
        IntSt = False
        ' Spostamenti punti frame
        FrmD = False
        FrmF = False
        FrmS = False
        FrmSt = False
        NliD = False
        NliF = False
    End Sub
    ''' <summary>
    ''' Setta ogni parametro di filtro di struttura a True
    ''' </summary>
    Public Sub SetAll()
        ' Spostamenti Pannello
        PanD = True
        PanF = True
        PanS = True
        PanSt = True
        QuaD = True
        QuaF = True
        QuaS = True
        QuaSt = True
        ' Spostamenti vertice
        VerD = True
        VerF = True
        ' Spostamenti solido
        BodD = True
        BodF = True
        ' Spostamenti punti interpolazione
        IntD = True
        IntF = True
        IntS = True
        IntSt = True
        ' Spostamenti punti frame
        FrmD = True
        FrmF = True
        FrmS = True
        FrmSt = True
        NliD = True
        NliF = True
    End Sub
    ''' <summary>
    ''' Inverte i parametri di filtro della struttura
    ''' </summary>
    Public Sub Reverse()
        ' Forze Pannello
        PanD = Not PanD
        ' Each flag is flipped, so Reverse after SetNone equals SetAll, and after SetDeformedShape
        ' it selects every non-displacement output. Calling it twice restores the starting state.
        PanF = Not PanF
        PanS = Not PanS
        PanSt = Not PanSt
        QuaD = Not QuaD
        QuaF = Not QuaF
        QuaS = Not QuaS
        QuaSt = Not QuaSt
        ' Spostamenti vertice
        VerD = Not VerD
        VerF = Not VerF
        ' Spostamenti solido
        BodD = Not BodD
        BodF = Not BodF
        ' Spostamenti punti interpolazione
        IntD = Not IntD
        IntF = Not IntF
        IntS = Not IntS
        IntSt = Not IntSt
        ' Spostamenti punti frame
        FrmD = Not FrmD
        FrmF = Not FrmF
        FrmS = Not FrmS
        FrmSt = Not FrmSt
        NliD = Not NliD
        NliF = Not NliF
    End Sub

    Public Sub SetPanels()
        ' Spostamenti Pannello
        PanD = True
        PanF = True
        PanS = True
        PanSt = True
        ' Spostamenti quadrilateri
        QuaD = True
        QuaF = True
        QuaS = True
        QuaSt = True
        ' Vertex outputs are included with panels and quadrilaterals, while solids, interpolation
        ' points, frames and non-linear sets are turned off.
        VerD = True
        VerF = True
        ' Spostamenti solido
        BodD = False
        BodF = False
        ' Spostamenti punti interpolazione
        IntD = False
        IntF = False
        IntS = False
        IntSt = False
        ' Spostamenti punti frame
        FrmD = False
        FrmF = False
        FrmS = False
        FrmSt = False
        NliD = False
        NliF = False
    End Sub

End Class
