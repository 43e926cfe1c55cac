''' <summary>
''' Base class for the stored response of one element over the calculation steps. Subclasses supply
''' the table rows and the data lists for each parameter.
''' </summary>
Public MustInherit Class ElementResponse

    Public nStep As Integer
    Public Owner As Element

    ''' <summary>
    ''' Crea la lista degli oggetti da inserire nella tabella delle risposte dell'<see cref="ElementType">elemento</see>.
    ''' </summary>
    ''' <param name="n">Identifica un <see cref="ShareableMethods">analisi statica non lineare</see>, tramite
    '''  associazione a uno <see cref = "LoadCombinationStep">step di calcolo</see></param>
    ''' <param name="lst">La lista da popolare.</param>
    ''' <param name="Model">Il modello di appartenenza dell'elemento.</param>
    ''' <remarks></remarks>
    Public MustOverride Sub ShowStatus(ByVal n As Integer, ByVal lst As System.Windows.Forms.ListView, Optional ByVal Model As Model = Nothing)

    Public MustOverride Function GetDataListFromID(ByVal id As Integer, ByVal subid As Integer) As BaseLyr.DataList

    Public Sub Destroy()
        Me.Finalize()
    End Sub


    Public Function GetDataList(ByVal id As ResponseParameterId) As BaseLyr.DataList
        ' A ResponseParameterId is just an id/subid pair passed to GetDataListFromID.
        GetDataList = GetDataListFromID(id.id, id.subid)
    End Function

    ''' <summary>
    ''' Aggiunge alla lista <i>lw</i> la storia temporale del parametro <i>subid</i> del gruppo di risposta <i>id</i>.
    ''' <i>ColumnX </i> indica la scelta delle ascisse e prende valori diversi a seconda dell'<see cref="ElementType">elemento</see>.
    ''' </summary>
    ''' <param name="lw"></param>
    ''' <param name="id"></param>
    ''' <param name="subid"></param>
    ''' <param name="ColumnX"></param>
    ''' <remarks>
    '''<list type="bullet">
    '''<item>Asta: i valori possibili sono 0 e 1, corrispondenti alla visualizzazione della risposta in funzione del tempo (R), o del parametro di calcolo (Rd).</item>
    '''<item>Panel, Body e Interface: i valori possibili sono numerici e identificano il numero dell'<see cref="ObjectSet">insieme</see>; in caso di valore non valido o pari a 0 
    '''            viene usato l'insieme corrente.</item>
    '''<item>Restraint, NodalLink: Indicano il punto  del link nodale o del vincolo su cui cui  la risposta è 
    '''        visualizzata</item>
    '''<item>Combinazione: indica l'indice della combinazione da considerare</item>
    '''</list>
    ''' </remarks>
    Public Sub AddResponseToTable(ByVal lw As System.Windows.Forms.ListView, ByVal id As Integer, ByVal subid As Integer, ByVal ColumnX As Boolean)
        GetDataListFromID(id, subid).CopyDataToTable(lw, ColumnX)
    End Sub

    ''' <summary>
    ''' Copia la storia temporale del parametro <i>subid</i> del gruppo di risposta <i>id</i> in un vettore <i>dest</i>.
    ''' </summary>
    ''' <param name="id"></param>
    ''' <param name="subid"></param>
    ''' <param name="Destination"></param>
    ''' <remarks></remarks>
    Public Sub CopyResponseToDataList(ByVal id As Integer, ByVal subid As Integer, ByRef Destination As BaseLyr.NumericList)
        ' The factor evaluates to 1.0.
        GetDataListFromID(id, subid).CopyDataToAnotherDataList(Destination, 1000 / 1000.0)
    End Sub

    ''' <summary>
    ''' Se il <see cref="Element">elemento proprietario</see> supporta la responseFromGdl, immagazzina
    ''' le integrazioni del vettore spostamento e forze esterne. <paramref name="gdl">vettore spostamento</paramref>
    ''' <paramref name = "gdlout">vettore forze esterne</paramref>
    ''' </summary>
    ''' <param name="gdl"></param>
    ''' <param name="gdlout"></param>
    ''' <remarks></remarks>
    Public Sub SetFromGdl(ByVal gdl() As Single, ByVal gdlout() As Single)
        ' Each case casts Me to the response subclass matching the owner type, so the two must
        ' agree or DirectCast throws. Owner types not listed store nothing.
        Select Case (Owner.Type)
            Case ElementType.Panel
                Dim rp As PanelResponse = DirectCast(Me, PanelResponse)

                ' Storage must be allocated before the first value is added.
                rp.AllocDisplacementParameters()

                rp.AddDisplacementParameters(DirectCast(Owner, Panel), gdl, gdlout)
            Case ElementType.Body
                Dim _ux() As Single
                Dim _uy() As Single
                Dim _uz() As Single

                Dim rp As BodyResponse = DirectCast(Me, BodyResponse)
                Dim bd As Body = DirectCast(Me.Owner, Body)

                ' Scratch arrays have 101 entries (0..100), so the body may have at most 101
                ' nodes.
                _ux = New Single(100) {}
                _uy = New Single(100) {}
                _uz = New Single(100) {}

                Dim Id As Integer = Owner.GetAsBody.Id
                rp.AllocDisplacementParameters()

                bd.DisplacementsFromGdl(gdl, _ux, _uy, _uz)

                Dim i As Integer

                ' The first six gdl entries are stored as they are, so gdl must hold at least six
                ' values.
                For i = 0 To 5
                    rp.ugdl(i).Add(gdl(i))
                Next

                For i = 0 To bd.nNodes - 1
                    rp.ux(i).Add(_ux(i))
                    rp.uy(i).Add(_uy(i))
                    rp.uz(i).Add(_uz(i))
                Next
            Case ElementType.Interface
                Dim rp As InterfaceResponse = DirectCast(Me, InterfaceResponse)

                rp.AllocDisplacementParameters()

                rp.AddDisplacementParameters(DirectCast(Owner, _Interface), gdl, gdlout)

            Case ElementType.Frame
                Dim rp As FrameResponse = DirectCast(Me, FrameResponse)

                ' External(0) and External(1) hold the two frame ends.
                rp.Alloc(FrameResponseParameterGroupId.External, 0)

                Dim b As Integer = Owner.GetAsFrame.GetBehaviour

                ' The gdl layout depends on the behaviour. Truss uses 2 entries (axial per end).
                ' Beam2D uses 6: per-end shear/bending pairs, then axial. Beam3D uses 12:
                ' y-shear/z-bending, z-shear/y-bending, axial, then torsion, each as end 0 then
                ' end 1. Any other behaviour stores nothing.
                Select Case b
                    Case 1 ' truss (tie)
                        rp.External(0).xAxial.Add(gdl(0))
                        rp.External(1).xAxial.Add(gdl(1))

                    Case FrameTemplate.BehaviourType.BH
                        rp.External(0).yShearing.Add(gdl(0))
                        rp.External(0).zBending.Add(gdl(1))
                        rp.External(1).yShearing.Add(gdl(2))
                        rp.External(1).zBending.Add(gdl(3))

                        rp.External(0).xAxial.Add(gdl(4))
                        rp.External(1).xAxial.Add(gdl(5))

                    Case FrameTemplate.BehaviourType.F3D
                        rp.External(0).yShearing.Add(gdl(0))
                        rp.External(0).zBending.Add(gdl(1))
                        rp.External(1).yShearing.Add(gdl(2))
                        rp.External(1).zBending.Add(gdl(3))

                        rp.External(0).zShearing.Add(gdl(4))
                        rp.External(0).yBending.Add(gdl(5))
                        rp.External(1).zShearing.Add(gdl(6))
                        rp.External(1).yBending.Add(gdl(7))

                        rp.External(0).xAxial.Add(gdl(8))
                        rp.External(1).xAxial.Add(gdl(9))

                        rp.External(0).xTorsional.Add(gdl(10))
                        rp.External(1).xTorsional.Add(gdl(11))
                End Select
        End Select
    End Sub
End Class
