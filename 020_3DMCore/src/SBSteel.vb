' Models reinforcing steel as an elastic–perfectly plastic material. Sigma turns a strain into a
' stress and records whether the bar yielded or passed its ultimate strain, and the overridden
' queries report those flags. The design strength fyd and yield strain epsyd are derived values,
' so the constructors that take data, and inSerialize after reading, call post_init_set last.
' Serialize and inSerialize store id, fyk, E and epss as tagged records between bracket markers,
' and SBSteelCollection keeps these materials searchable by id or by reference.
Option Strict Off
Option Explicit On
Imports BaseLyr
Imports ThemeManagementUI
Imports lang3dm
Imports System.Collections.Generic

Public Class SBSteel
    Inherits SBMaterial

    ''' <summary>
    ''' Tag bytes written before each field of the binary record; inSerialize dispatches on them, so
    ''' existing files load only while these values stay the same.
    ''' </summary>
    Private Const BFILE_ID As Byte = 1
    Private Const BFILE_FYK As Byte = 2
    Private Const BFILE_GAMMAA As Byte = 3
    Private Const BFILE_ES As Byte = 4
    Private Const BFILE_EPSS As Byte = 5

    ''' <summary>
    ''' fyk and epss are inputs, while fyd and epsyd are recomputed from fyk, gammaa and E.
    ''' </summary>
    Public fyk, gammaa, fyd, epss, epsyd As Single
    Public Yielding As Boolean

    ''' <summary>
    ''' Leaves the strengths and strains at zero until they are loaded, for instance by inSerialize.
    ''' </summary>
    Public Sub New(ByVal sec As SBSection)
        Section = sec
        Rupture = False
        Yielding = False
    End Sub

    Public Sub New(ByVal name As String, ByVal fyk_ As Single, ByVal Es_ As Single, ByVal epss_ As Single, ByVal sec As SBSection)
        id = name
        fyk = fyk_
        E = Es_
        epss = epss_
        Section = sec
        Rupture = False
        Yielding = False

        post_init_set()
    End Sub

    ''' <summary>
    ''' gammaa is fixed at 1, so fyd equals fyk; for example, fyk 450 and E 200000 give epsyd
    ''' 0.00225.
    ''' </summary>
    Private Sub post_init_set()
        gammaa = 1.0
        fyd = fyk / gammaa
        epsyd = fyd / E
    End Sub

    Public Sub New(ByVal sec As SBSection, ByVal s As SteelMaterial)
        Section = sec

        Rupture = False
        Yielding = False

        id = s.Name
        E = s.E
        fyk = s.fy
        epss = s.epsu

        post_init_set()

    End Sub

    ''' <summary>
    ''' Rupture is reset on each call, so it reflects only the latest strain. Beyond ±epsyd the
    ''' stress is clamped to ±fyd, and inside that range it is linear. With the numbers above, a
    ''' strain of 0.001 gives 200, and 0.003 gives 450 with Yielding set.
    ''' </summary>
    Public Overrides Function Sigma(ByVal Epsilon As Single) As Single
        Rupture = False
        If Epsilon > epss Then
            Rupture = True
            Yielding = True
        End If
        If Epsilon < -epss Then
            Rupture = True
            Yielding = True
        End If

        If Epsilon > epsyd Then
            Yielding = True
            Sigma = fyd
        ElseIf Epsilon < -epsyd Then
            Yielding = True
            Sigma = -fyd
        Else
            Yielding = False
            Sigma = E * Epsilon
        End If
    End Function

    Public Sub Serialize(ByVal nfile As System.IO.FileStream)
        FileUtilities.BDataFileBracketAdd(nfile)

        Call FileUtilities.BinaryWrite(nfile, BFILE_ID, id)

        Call FileUtilities.BinaryWrite(nfile, BFILE_FYK, fyk)
        Call FileUtilities.BinaryWrite(nfile, BFILE_ES, E)
        Call FileUtilities.BinaryWrite(nfile, BFILE_EPSS, epss)

        FileUtilities.BDataFileBracketClose(nfile)
    End Sub


    ''' <summary>
    ''' Reads tagged fields until the bracket-close code, and an unknown tag raises error 200.
    ''' Fields absent from the record keep their current values. After the loop one more code byte
    ''' is consumed, then the derived values are rebuilt.
    ''' </summary>
    Public Sub inSerialize(ByVal nfile As System.IO.FileStream)
        Dim c, d As Byte

        FileUtilities.BFileCheckAdd(nfile)

        d = 0
        Do Until d = FileUtilities.BDATAFILE_BRACKET_CLOSE
            d = BinRead.GetCode(nfile)
            Select Case d
                Case FileUtilities.BDATAFILE_BRACKET_CLOSE
                Case BFILE_ID
                    id = BinRead.GetString(nfile, False)
                Case BFILE_FYK
                    fyk = BinRead.GetSingle(nfile)
                Case BFILE_ES
                    E = BinRead.GetSingle(nfile)
                Case BFILE_EPSS
                    epss = BinRead.GetSingle(nfile)
                Case Else
                    Error 200
            End Select
        Loop
        c = BinRead.GetCode(nfile)
        post_init_set()
    End Sub


    Public Overrides Function IsCompression() As Boolean
        Return (True)
    End Function
    Public Overrides Function IsTension() As Boolean
        Return (True)
    End Function
    Public Overrides Function HasUltimateEpsilon() As Boolean
        Return True
    End Function
    Public Overrides Function HasYieldingEpsilon() As Boolean
        Return True
    End Function
    Public Overrides Function UltimateEpsilon() As Single
        Return epss
    End Function
    Public Overrides Function YieldingEpsilon() As Single
        Return epsyd
    End Function
    Public Overrides Function IsYielded() As Boolean
        Return Yielding
    End Function


End Class

Public Class SBSteelCollection
    Inherits System.Collections.CollectionBase
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub Add(ByVal SBSteel As SBSteel)
        List.Add(SBSteel)
    End Sub
    ''' <summary>
    ''' An out-of-range index shows a localized message instead of throwing, and the list is left
    ''' unchanged.
    ''' </summary>
    Public Sub Remove(ByVal index As Integer)
        If index > Count - 1 Or index < 0 Then
            Call ShowMessage.MessageBox(Language.GetFromDictionary("SBSteelCollection", "SBSteelCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub
    Public Default Property SBSteelCollection(ByVal index As Integer) As SBSteel
        Get
            SBSteelCollection = CType(List.Item(index), SBSteel)
        End Get
        Set(ByVal Value As SBSteel)
            List.Item(index) = Value
        End Set
    End Property
    ''' <summary>
    ''' Returns the first material whose id matches exactly, or Nothing.
    ''' </summary>
    Function Find(ByVal name As String) As SBSteel
        For Each St As SBSteel In List
            If St.id = name Then Return St
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Matches by reference, not by id, and returns -1 when absent.
    ''' </summary>
    Function Find(ByVal c As SBSteel) As Integer
        Dim i As Integer
        For i = 0 To List.Count - 1
            If List(i) Is c Then Return i
        Next
        Return -1
    End Function
End Class
