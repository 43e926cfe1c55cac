' Fills a report template through the ReportBase base class: text placeholders come from a
' name-keyed dictionary, and checkbox pictures come from two SismaBonus objects. The constructor
' stores its inputs and resolves the check and uncheck bitmap paths before loading the template.
' OnVariable turns dictionary entries into strings. The image functions pick the check or uncheck
' bitmap depending on whether SBonusLoaded is present and which risk class it, or SBonusCurrent,
' holds. Each risk-class list yields eight images labelled A+ to G in that order, with one shared
' width, and at most one of them is checked because the compared strings are all distinct.
Imports ReportBase

Friend Class ReportSB
    Inherits ReportBase.ReportBase
    Public _model As Model
    ''' <summary>
    ''' Keys are template variable names. Values of any type may be stored, but OnVariable turns
    ''' only String, Integer, Single and Double into text.
    ''' </summary>
    Public _dict As Dictionary(Of String, Object)

    Public SBonusLoaded As SismaBonus 'SB caricato prima della scheda corrente
    Public SBonusCurrent As SismaBonus 'SB della scheda corrente

    ''' <summary>
    ''' Full paths to the two bitmaps, set once in the constructor and reused by every image this
    ''' class creates.
    ''' </summary>
    Private check As String
    Private uncheck As String
    ''' <summary>
    ''' The one width given to every image built here, so all checkboxes render the same size.
    ''' </summary>
    Dim w As Single = 0.35
    ' The class ReportBase holds both the OutputType enum and the outputType property, a name VB
    ' can't tell apart in an expression, so the base's default (Word2013 = 2) is set by value.
    Public _OutputType As ReportBase.ReportBase.OutputType = CType(2, ReportBase.ReportBase.OutputType)
    ''' <summary>
    ''' Only reads the field below; because that field is Public, callers can still change the
    ''' output type by assigning it directly.
    ''' </summary>
    Public ReadOnly Property outputType() As ReportBase.ReportBase.OutputType
        Get
            Return Me._OutputType
        End Get
    End Property

    Public Sub New(ByVal model As Model, ByVal template As String, ByVal dict As Dictionary(Of String, Object), ByVal _SBonusLoaded As SismaBonus, ByVal _SBonusCurrent As SismaBonus)
        ' The base is built with Nothing; the template comes in through Load at the end of this
        ' constructor instead.
        MyBase.New(Nothing)
        Me._model = model
        Me._dict = dict
        Me.SBonusLoaded = _SBonusLoaded
        Me.SBonusCurrent = _SBonusCurrent
        ' Both paths are relative to the executable's folder, so res\report2 must sit beside it;
        ' Path.Combine only joins strings and does not check that the files exist.
        check = IO.Path.Combine(Application.StartupPath, "res\report2\check.bmp")
        uncheck = IO.Path.Combine(Application.StartupPath, "res\report2\uncheck.bmp")
        ' Load runs after every field is assigned, so any member it reaches already sees the
        ' model, dictionary, bonus objects and image paths.
        Me.Load(template)
    End Sub

    Protected Overrides Function OnVariable(ByVal name As String) As String
        Dim o As Object = Nothing

        ' Checking ContainsKey first avoids a KeyNotFoundException, so a missing name simply
        ' leaves o as Nothing and returns Nothing.
        If _dict.ContainsKey(name) Then
            o = _dict(name)
        End If

        If o Is Nothing Then
            Return Nothing
        ElseIf TypeOf o Is String Then
            Return CStr(o)
        ElseIf TypeOf o Is Integer Then
            Return CInt(o).ToString

        ElseIf TypeOf o Is Single Then
            Return CSng(o).ToString
        ElseIf TypeOf o Is Double Then
            Return CDbl(o).ToString
        End If
        ' Any other type, such as Boolean or Decimal, also gives Nothing, exactly like a missing
        ' key.
        Return Nothing

    End Function

    ''' <summary>
    ''' Checked only when no SismaBonus was loaded before the current sheet; otherwise the box is
    ''' unchecked.
    ''' </summary>
    Public Function ImageCRS() As ReportBase.Image
        If SBonusLoaded Is Nothing Then
            Return New ReportBase.Image(Me, check) With {.width = w}
        End If
        Return New ReportBase.Image(Me, uncheck) With {.width = w}
    End Function
    ''' <summary>
    ''' Uses the same test as ImageCRS, so both return the same picture and the template gets two
    ''' field names for it.
    ''' </summary>
    Public Function ImageCRSs() As ReportBase.Image
        If SBonusLoaded Is Nothing Then
            Return New ReportBase.Image(Me, check) With {.width = w}
        End If
        Return New ReportBase.Image(Me, uncheck) With {.width = w}
    End Function

    ''' <summary>
    ''' Draws from SBonusLoaded when it exists and from SBonusCurrent otherwise. As an iterator it
    ''' reads Risk_class when the result is enumerated, not when the function is called.
    ''' </summary>
    Public Iterator Function ImagesSDF() As IEnumerable(Of ReportBase.Image)

        If SBonusLoaded IsNot Nothing Then
            ' The match is exact and includes the padding: A+ is " A+" and single letters are " X
            ' ". A value such as "A" with no spaces matches nothing, so all eight boxes come out
            ' unchecked.
            If SBonusLoaded.Risk_class = " A+" Then
                Yield New ReportBase.Image(Me, check) With {.text = "A+", .width = w}
            Else
                Yield New ReportBase.Image(Me, uncheck) With {.text = "A+", .width = w}
            End If

            If SBonusLoaded.Risk_class = " A " Then
                Yield New ReportBase.Image(Me, check) With {.text = "A", .width = w}
            Else
                Yield New ReportBase.Image(Me, uncheck) With {.text = "A", .width = w}
            End If

            If SBonusLoaded.Risk_class = " B " Then
                Yield New ReportBase.Image(Me, check) With {.text = "B", .width = w}
            Else
                Yield New ReportBase.Image(Me, uncheck) With {.text = "B", .width = w}
            End If

            If SBonusLoaded.Risk_class = " C " Then
                Yield New ReportBase.Image(Me, check) With {.text = "C", .width = w}
            Else
                Yield New ReportBase.Image(Me, uncheck) With {.text = "C", .width = w}
            End If

            If SBonusLoaded.Risk_class = " D " Then
                Yield New ReportBase.Image(Me, check) With {.text = "D", .width = w}
            Else
                Yield New ReportBase.Image(Me, uncheck) With {.text = "D", .width = w}
            End If

            If SBonusLoaded.Risk_class = " E " Then
                Yield New ReportBase.Image(Me, check) With {.text = "E", .width = w}
            Else
                Yield New ReportBase.Image(Me, uncheck) With {.text = "E", .width = w}
            End If

            If SBonusLoaded.Risk_class = " F " Then
                Yield New ReportBase.Image(Me, check) With {.text = "F", .width = w}
            Else
                Yield New ReportBase.Image(Me, uncheck) With {.text = "F", .width = w}
            End If

            If SBonusLoaded.Risk_class = " G " Then
                Yield New ReportBase.Image(Me, check) With {.text = "G", .width = w}
            Else
                Yield New ReportBase.Image(Me, uncheck) With {.text = "G", .width = w}
            End If
        Else
            ' This branch runs only when SBonusLoaded is Nothing, so SBonusCurrent must not be
            ' Nothing here, or enumeration throws NullReferenceException at the first comparison.
            If SBonusCurrent.Risk_class = " A+" Then
                Yield New ReportBase.Image(Me, check) With {.text = "A+", .width = w}
            Else
                Yield New ReportBase.Image(Me, uncheck) With {.text = "A+", .width = w}
            End If

            If SBonusCurrent.Risk_class = " A " Then
                Yield New ReportBase.Image(Me, check) With {.text = "A", .width = w}
            Else
                Yield New ReportBase.Image(Me, uncheck) With {.text = "A", .width = w}
            End If

            If SBonusCurrent.Risk_class = " B " Then
                Yield New ReportBase.Image(Me, check) With {.text = "B", .width = w}
            Else
                Yield New ReportBase.Image(Me, uncheck) With {.text = "B", .width = w}
            End If

            If SBonusCurrent.Risk_class = " C " Then
                Yield New ReportBase.Image(Me, check) With {.text = "C", .width = w}
            Else
                Yield New ReportBase.Image(Me, uncheck) With {.text = "C", .width = w}
            End If

            If SBonusCurrent.Risk_class = " D " Then
                Yield New ReportBase.Image(Me, check) With {.text = "D", .width = w}
            Else
                Yield New ReportBase.Image(Me, uncheck) With {.text = "D", .width = w}
            End If

            If SBonusCurrent.Risk_class = " E " Then
                Yield New ReportBase.Image(Me, check) With {.text = "E", .width = w}
            Else
                Yield New ReportBase.Image(Me, uncheck) With {.text = "E", .width = w}
            End If

            If SBonusCurrent.Risk_class = " F " Then
                Yield New ReportBase.Image(Me, check) With {.text = "F", .width = w}
            Else
                Yield New ReportBase.Image(Me, uncheck) With {.text = "F", .width = w}
            End If

            If SBonusCurrent.Risk_class = " G " Then
                Yield New ReportBase.Image(Me, check) With {.text = "G", .width = w}
            Else
                Yield New ReportBase.Image(Me, uncheck) With {.text = "G", .width = w}
            End If
        End If

    End Function


    ''' <summary>
    ''' When a SismaBonus was loaded, this shows the current sheet's class, while ImagesSDF shows
    ''' the loaded one. Example: loaded " B " and current " D " check B in ImagesSDF and D here.
    ''' </summary>
    Public Iterator Function ImagesSDP() As IEnumerable(Of ReportBase.Image)

        If SBonusLoaded IsNot Nothing Then
            ' SBonusCurrent is read without a null test, so it must be set whenever SBonusLoaded
            ' is set.
            If SBonusCurrent.Risk_class = " A+" Then
                Yield New ReportBase.Image(Me, check) With {.text = "A+", .width = w}
            Else
                Yield New ReportBase.Image(Me, uncheck) With {.text = "A+", .width = w}
            End If

            If SBonusCurrent.Risk_class = " A " Then
                Yield New ReportBase.Image(Me, check) With {.text = "A", .width = w}
            Else
                Yield New ReportBase.Image(Me, uncheck) With {.text = "A", .width = w}
            End If

            If SBonusCurrent.Risk_class = " B " Then
                Yield New ReportBase.Image(Me, check) With {.text = "B", .width = w}
            Else
                Yield New ReportBase.Image(Me, uncheck) With {.text = "B", .width = w}
            End If

            If SBonusCurrent.Risk_class = " C " Then
                Yield New ReportBase.Image(Me, check) With {.text = "C", .width = w}
            Else
                Yield New ReportBase.Image(Me, uncheck) With {.text = "C", .width = w}
            End If

            If SBonusCurrent.Risk_class = " D " Then
                Yield New ReportBase.Image(Me, check) With {.text = "D", .width = w}
            Else
                Yield New ReportBase.Image(Me, uncheck) With {.text = "D", .width = w}
            End If

            If SBonusCurrent.Risk_class = " E " Then
                Yield New ReportBase.Image(Me, check) With {.text = "E", .width = w}
            Else
                Yield New ReportBase.Image(Me, uncheck) With {.text = "E", .width = w}
            End If

            If SBonusCurrent.Risk_class = " F " Then
                Yield New ReportBase.Image(Me, check) With {.text = "F", .width = w}
            Else
                Yield New ReportBase.Image(Me, uncheck) With {.text = "F", .width = w}
            End If

            If SBonusCurrent.Risk_class = " G " Then
                Yield New ReportBase.Image(Me, check) With {.text = "G", .width = w}
            Else
                Yield New ReportBase.Image(Me, uncheck) With {.text = "G", .width = w}
            End If
        Else
            ' With nothing loaded, eight unchecked boxes are still yielded, keeping the same
            ' count, order and labels as the other branch. Example: SBonusLoaded Nothing and
            ' current " C " check ImageCRS and C in ImagesSDF, but nothing here.
            Yield New ReportBase.Image(Me, uncheck) With {.text = "A+", .width = w}
            Yield New ReportBase.Image(Me, uncheck) With {.text = "A", .width = w}
            Yield New ReportBase.Image(Me, uncheck) With {.text = "B", .width = w}
            Yield New ReportBase.Image(Me, uncheck) With {.text = "C", .width = w}
            Yield New ReportBase.Image(Me, uncheck) With {.text = "D", .width = w}
            Yield New ReportBase.Image(Me, uncheck) With {.text = "E", .width = w}
            Yield New ReportBase.Image(Me, uncheck) With {.text = "F", .width = w}
            Yield New ReportBase.Image(Me, uncheck) With {.text = "G", .width = w}
        End If

    End Function

End Class
