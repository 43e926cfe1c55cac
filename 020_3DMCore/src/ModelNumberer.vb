' Hands out and tracks integer ids for the elements of a Model, keeping one public next-id counter
' per element kind. Two strategies coexist. Counter methods advance a value past ids that the
' model's Finder already resolves. Face elements and frames instead draw from id lists stored on
' the model, where a reference range starting at 100 is compared with the ids in use so that gaps
' get reused. GenerateNextObjId relies on UpdateIdLists to fill those lists and calls it itself
' when they are missing, while UpdateNextIDs rebuilds the counters by calling ResetNextIDs and
' then scanning the model's collections.
Imports System.Collections.Generic
Imports System.Linq
Imports BaseLyr
Imports lang3dm

Public Class ModelNumberer
    Inherits ModelElementSpec

    ''' <summary>
    ''' Each counter holds the id to hand out next. GenerateNextNodeId,
    ''' GenerateNextComputationalNodeId and the Set…/UpdateNextIDs methods write them, while
    ''' GenerateNextWallId, GenerateNextThickFrameId and GenerateNextRestraintId only probe the
    ''' model and leave their counters unchanged.
    ''' </summary>
    Public NextNodeId As Integer
    Public NextComputationalNodeId As Integer
    Public NextWallId As Integer
    Public NextVaultId As Integer
    Public NextFaceElementId As Integer
    Public NextFrameId As Integer
    Public NextThickFrameId As Integer
    Public NextNLinkId As Integer
    Public NextRestraintId As Integer
    Public NextFoundationId As Integer
    Public NextInterfaceId As Integer
    Public NextMaterialId As Integer
    Public NextSectionId As Integer

    Public Sub New(ByVal m As Model)
        MyBase.New(m)
    End Sub

    Public Sub New(ByVal elmgr As ModelElementManager)
        MyBase.New(elmgr)
    End Sub

    ''' <summary>
    ''' Accepts the caller's id when it is above the counter and moves the counter just past it;
    ''' otherwise hands out the counter and increments it. With NextNodeId = 5, tryid 9 returns 9
    ''' and leaves 10, while tryid 3 or 5 returns 5 and leaves 6. No lookup in the model is made
    ''' here.
    ''' </summary>
    Public Function GenerateNextNodeId(ByVal tryid As Integer) As Integer
        If tryid > NextNodeId Then
            NextNodeId = tryid + 1
            Return tryid
        Else
            NextNodeId += 1
            Return NextNodeId - 1
        End If
    End Function

    ''' <summary>
    ''' Same rule as GenerateNextNodeId, applied to NextComputationalNodeId.
    ''' </summary>
    Public Function GenerateNextComputationalNodeId(ByVal tryid As Integer) As Integer
        If tryid > NextComputationalNodeId Then
            NextComputationalNodeId = tryid + 1
            Return tryid
        Else
            NextComputationalNodeId += 1
            Return NextComputationalNodeId - 1
        End If
    End Function


    ''' <summary>
    ''' Returns the first id at or above tryid that FindWall does not resolve; NextWallId is neither
    ''' read nor changed. The thick frame and restraint variants below probe the same way.
    ''' </summary>
    Public Function GenerateNextWallId(ByVal tryid As Integer) As Integer
        While model.Finder.FindWall(tryid) IsNot Nothing
            tryid += 1
        End While
        Return tryid
    End Function

    Public Function GenerateNextFaceElementId() As Integer
        Return GenerateNextObjId(model.currFaceElementsId, model.rifFaceElementsId)
    End Function

    Public Function GenerateNextFrameId() As Integer
        Return GenerateNextObjId(model.currFramesId, model.rifFramesId)
    End Function

    ''' <summary>
    ''' Both lists live on the model: currentListId holds the ids in use, and rifListId holds the
    ''' ascending range built by UpdateIdLists plus any ids appended here.
    ''' </summary>
    Private Function GenerateNextObjId(ByRef currentListId As List(Of Integer), ByRef rifListId As List(Of Integer)) As Integer
        Dim newId As Integer = 100

        ' Se mancano le liste di riferimento, le carico

        If currentListId Is Nothing OrElse rifListId Is Nothing OrElse rifListId.Count = 0 Then
            ' Rebuilds both lists of the model from its walls when either is absent or the
            ' reference range is empty.
            UpdateIdLists(model, False)
        End If

        ' Ids in the range but not in use are gaps. With {100,101,103} in use and range 100..103,
        ' the gap {102} gives 102. With {100,101} in use and range 100..101 there is no gap, so
        ' 102 is appended to the range.
        Dim difference = rifListId.Except(currentListId)

        ' Se mancano degli elementi, prendo il primo, altrimenti genero un nuovo id
        If difference.Count > 0 Then
            newId = difference.Min
        Else
            newId = rifListId.Last + 1
            rifListId.Add(newId)
        End If

        ' Last+1 can collide with an in-use id when the range ends below the highest id in use;
        ' the id then becomes that highest id plus one, with a warning logged.
        If currentListId.Contains(newId) Then
            Logger.Log("Attenzione: id=" & newId.ToString & " già presente nella lista degli id correnti. Verrà impostato idmax+1.", DebugLevel.Warning, False)
            newId = currentListId.Max + 1
        End If

        ' Keeps the range covering every id handed out, so an id later dropped from the in-use
        ' list shows up in the difference.
        If Not rifListId.Contains(newId) Then
            rifListId.Add(newId)
        End If

        ' Recording the id as used stops the next call from returning it again.
        currentListId.Add(newId)

        Return newId
    End Function

    ''' <summary>
    ''' Shared and takes the model explicitly; suspend = True leaves the existing lists untouched.
    ''' Face element ids come from every wall's panels, bodies, compound bodies and the simple
    ''' bodies inside them.
    ''' </summary>
    Public Shared Sub UpdateIdLists(ByRef model As Model, ByVal suspend As Boolean)
        If suspend Then Exit Sub
        'UpdateFaceElementsId
        model.currFaceElementsId = New List(Of Integer)
        For Each wall As Wall In model.Elements.Walls
            For Each panel As Panel In wall.Elements.Panels
                model.currFaceElementsId.Add(panel.Id)
            Next
            For Each body As Body In wall.Elements.Bodies
                model.currFaceElementsId.Add(body.Id)
            Next

            For Each cbody As CompoundBody In wall.Elements.CBodies
                model.currFaceElementsId.Add(cbody.Id)
                For Each sbody As SimpleBody In cbody.Elements
                    model.currFaceElementsId.Add(sbody.Id)
                Next
            Next
        Next
        model.rifFaceElementsId = New List(Of Integer)
        ' The range runs from 100 up to the highest id in use, or is just {100} when no ids exist.
        ' Ids {100,102,105} give 100..105, leaving 101, 103 and 104 as gaps.
        Dim max = 100
        If model.currFaceElementsId.Count > 0 Then
            max = model.currFaceElementsId.Max
        End If
        For j As Integer = 100 To max
            model.rifFaceElementsId.Add(j)
        Next

        'UpdateFramesId
        model.currFramesId = New List(Of Integer)
        ' Frame ids are read from every wall.
        For Each wall As Wall In model.Elements.Walls
            For Each frame As Frame In wall.Elements.Frames
                model.currFramesId.Add(frame.Id)
            Next
        Next
        ' Same range rule as for face elements.
        model.rifFramesId = New List(Of Integer)
        max = 100
        If model.currFramesId.Count > 0 Then
            max = model.currFramesId.Max
        End If
        For j As Integer = 100 To max
            model.rifFramesId.Add(j)
        Next
    End Sub

    Public Function GenerateNextThickFrameId(ByVal tryid As Integer) As Integer
        While model.Finder.FindThickFrame(tryid) IsNot Nothing
            tryid += 1
        End While
        Return tryid
    End Function

    Public Function GenerateNextRestraintId(ByVal tryid As Integer) As Integer
        While model.Finder.FindRestraint(tryid) IsNot Nothing
            tryid += 1
        End While
        Return tryid
    End Function

    ''' <summary>
    ''' Probes from NextFoundationId rather than from a caller's id. Only with UpdateNext does the
    ''' counter move past the returned id; without it, two calls can return the same id.
    ''' </summary>
    Public Function GenerateNextFoundationId(Optional UpdateNext As Boolean = False) As Integer
        Dim newId As Integer = NextFoundationId
        While model.Finder.FindLineFoundation(newId) IsNot Nothing
            newId += 1
        End While
        If UpdateNext Then
            SetNextFoundationId(newId + 1)
        End If
        Return newId
    End Function


    Public Sub SetNextSectionId(ByVal value As Integer)
        ' Sections are looked up by name: the localized prefix followed by the number. Trim drops
        ' the leading space that Str puts before non-negative numbers, so value 3 looks up prefix
        ' & "3".
        While model.Finder.FindFrameSection(Language.GetFromDictionary("ModelNumberer", "ModelNumberer_Msg003") & Str(value).Trim) IsNot Nothing
            value += 1
        End While
        NextSectionId = value
    End Sub

    ''' <summary>
    ''' This and each SetNext… method below store the first id at or above value that their Finder
    ''' lookup does not resolve. For example, value 1 with nodes 1, 2 and 4 stores 3.
    ''' </summary>
    Public Sub SetNextNodeId(ByVal value As Integer)
        While model.Finder.FindNode(value) IsNot Nothing
            value += 1
        End While
        NextNodeId = value
    End Sub

    Public Sub SetNextWallId(ByVal value As Integer)
        While model.Finder.FindWall(value) IsNot Nothing
            value += 1
        End While
        NextWallId = value
    End Sub

    Public Sub SetNextVaultId(ByVal value As Integer)
        While model.Finder.FindVault(value) IsNot Nothing
            value += 1
        End While
        NextVaultId = value
    End Sub

    Public Sub SetNextFaceElementId(ByVal value As Integer)
        While model.Finder.FindFaceElement(value) IsNot Nothing
            value += 1
        End While
        NextFaceElementId = value
    End Sub

    Public Sub SetNextFrameId(ByVal value As Integer)
        While model.Finder.FindFrame(value) IsNot Nothing
            value += 1
        End While
        NextFrameId = value
    End Sub

    Public Sub SetNextFoundationId(ByVal value As Integer)
        While model.Finder.FindLineFoundation(value) IsNot Nothing
            value += 1
        End While
        NextFoundationId = value
    End Sub

    Public Sub SetNextThickFrameId(ByVal value As Integer)
        While model.Finder.FindThickFrame(value) IsNot Nothing
            value += 1
        End While
        NextThickFrameId = value
    End Sub

    Public Sub SetNextRestraintId(ByVal value As Integer)
        While model.Finder.FindRestraint(value) IsNot Nothing
            value += 1
        End While
        NextRestraintId = value
    End Sub

    Public Sub SetNextInterfaceId(ByVal value As Integer)
        While model.Finder.FindInterface(value) IsNot Nothing
            value += 1
        End While
        NextInterfaceId = value
    End Sub

    ''' <summary>
    ''' Sets every listed counter to the first free id from 1. NextComputationalNodeId, NextNLinkId
    ''' and NextMaterialId keep whatever values they held.
    ''' </summary>
    Public Sub ResetNextIDs()
        SetNextSectionId(1)
        SetNextNodeId(1)
        SetNextWallId(1)
        SetNextVaultId(1)
        SetNextFaceElementId(1)
        SetNextFrameId(1)
        SetNextThickFrameId(1)
        SetNextRestraintId(1)
        SetNextInterfaceId(1)
        SetNextFoundationId(1)
    End Sub

    ''' <summary>
    ''' Each scanned counter ends one past the larger of its first free id and the highest id found.
    ''' Nodes 1,2,3,7 give 4, then 7, then 8; nodes 1,2,3 give 4, then 5; an empty model gives 2.
    ''' Section, interface and foundation counters keep the ResetNextIDs result with no increment.
    ''' </summary>
    Public Sub UpdateNextIDs()
        ResetNextIDs()

        For Each nd As Node In model.Elements.Nodes
            If nd.Id > NextNodeId Then NextNodeId = nd.Id
        Next
        NextNodeId += 1

        ' When computational nodes are absent, NextComputationalNodeId keeps its previous value,
        ' since ResetNextIDs does not touch it.
        If model.Elements.ComputationalNodes IsNot Nothing Then
            For Each nd As Node In model.Elements.ComputationalNodes
                If nd.Id > NextComputationalNodeId Then NextComputationalNodeId = nd.Id
            Next
            NextComputationalNodeId += 1
        End If

        For Each wll As Wall In model.Elements.Walls
            If wll.Id > NextWallId Then NextWallId = wll.Id
        Next
        NextWallId += 1

        For Each vlt As Vault In model.Elements.Vaults
            If vlt.Id > NextVaultId Then NextVaultId = vlt.Id
        Next
        NextVaultId += 1

        For Each tfrm As ThickFrame In model.Elements.ThickFrames
            If tfrm.Id > NextThickFrameId Then NextThickFrameId = tfrm.Id
        Next
        NextThickFrameId += 1

        ' Face elements, frames, restraints and NLinks are scanned per wall. NextNLinkId takes its
        ' maximum starting from the value it held before, because ResetNextIDs does not reset it.
        For Each wall As Surface In model.Elements.Walls
            For Each pnl As Panel In wall.Elements.Panels
                If pnl.Id > NextFaceElementId Then NextFaceElementId = pnl.Id
            Next
            For Each bdy As Body In wall.Elements.Bodies
                If bdy.Id > NextFaceElementId Then NextFaceElementId = bdy.Id
            Next
            For Each cbody As CompoundBody In wall.Elements.CBodies
                If cbody.Id > NextFaceElementId Then NextFaceElementId = cbody.Id
                For Each sbody As SimpleBody In cbody.Elements
                    If sbody.Id > NextFaceElementId Then NextFaceElementId = sbody.Id
                Next
            Next
            For Each frame As Frame In wall.Elements.Frames
                If frame.Id > NextFrameId Then NextFrameId = frame.Id
            Next
            For Each restraint As Restraint In wall.Elements.Restraints
                If restraint.Id > NextRestraintId Then NextRestraintId = restraint.Id
            Next
            For Each nlink As NLink In wall.Elements.NLinks
                If nlink.Id > NextNLinkId Then NextNLinkId = nlink.Id
            Next
        Next
        NextFaceElementId += 1
        NextFrameId += 1
        NextNLinkId += 1
        NextRestraintId += 1
    End Sub

End Class
