' Keeps the load elements of a load combination in a list-backed collection and saves and restores
' them on a binary file stream, alongside a small pair of pseudo-time and amplification values.
' Serialize writes a bracket, the element count under its code, a begin marker only when the count
' is nonzero, then each element's own data. inSerialize reads that header in the same order,
' clears the collection, rebuilds each element for the owning combination and adds a tree node for
' it under the combination's node.
Imports System.IO
Imports System.Windows.Forms
Imports BaseLyr
Imports ThemeManagementUI
Imports Res3dm
Imports lang3dm

Public Class LoadElementCollection
    Inherits ElementCollectionBase

    ''' <summary>
    ''' Codici di identificazione dei dati da inserire nel file.
    ''' </summary>
    Private Const BFILE_COUNT As Byte = 1
    Private Const BFILE_BEGIN As Byte = 2
    Public Sub Add(ByVal load As LoadElement)
        List.Add(load)
    End Sub

    ''' <summary>
    ''' Any exception from the removal is logged and reported in a message box, not rethrown, so the
    ''' caller continues either way.
    ''' </summary>
    Public Sub Remove(ByVal load As LoadElement)
        Try
            List.Remove(load)
        Catch ex As Exception

            Logger.Log(ex, "", DebugLevel.Err, False)
            ShowMessage.CustomBoxMsgs("LoadElementCollection_err", MsgBoxStyle.Exclamation, "3DMacro")

        End Try
    End Sub

    ''' <summary>
    ''' An index outside 0 to Count - 1 only shows a localized message; with Count = 3, index 3 or
    ''' -1 leaves the list unchanged.
    ''' </summary>
    Public Sub Remove(ByVal index As Integer)
        ' Check to see if there is an item at the supplied index. 
        If [index] > Count - 1 Or [index] < 0 Then
            ShowMessage.MessageBox(Language.GetFromDictionary("LoadElementCollection", "LoadElementCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub

    Default Public Property LoadElementCollection(ByVal index As Integer) As LoadElement
        Get
            Return CType(List(index), LoadElement)
        End Get
        Set(ByVal Value As LoadElement)
            List(index) = Value
        End Set
    End Property

    Public Sub Serialize(ByVal nfile As FileStream)
        Call FileUtilities.BDataFileBracketAdd(nfile)
        Call FileUtilities.BinaryWrite(nfile, BFILE_COUNT, Count)
        ' The begin marker appears only for a non-empty collection, which is why inSerialize also
        ' stops reading the header at a zero count.
        If Count > 0 Then
            Call BinWrite.Put(nfile, BFILE_BEGIN)
        End If

        For Each lcmp As LoadElement In List
            Call lcmp.Serialize(nfile)
        Next

        Call FileUtilities.BDataFileBracketClose(nfile)
    End Sub

    Public Sub inSerialize(ByVal nfile As FileStream, ByVal OwnerCombo As LoadCombo)
        Dim i, numload As Integer
        Dim newloadComp As LoadElement
        Dim leggi As Boolean = False

        Call FileUtilities.BFileCheckAdd(nfile)
        ' For two loads the stream holds the count code, 2 and the begin code, so the loop exits
        ' on the begin code with numload = 2; with zero loads it exits right after the count.
        While Not leggi
            Select Case (BinRead.GetCode(nfile))
                Case BFILE_COUNT
                    numload = BinRead.GetInteger(nfile)
                    If numload = 0 Then
                        leggi = True
                    End If
                Case BFILE_BEGIN
                    leggi = True
            End Select
        End While

        ' The collection is emptied only after the header is read, so loading replaces any
        ' previous loads instead of appending to them.
        Call Clear()

        For i = 0 To numload - 1

            newloadComp = New LoadElement(OwnerCombo, OwnerCombo.model)
            newloadComp.inSerialize(nfile)

            Call Add(newloadComp)

            ' An unresolved load still gets a node, with a localized placeholder label, the load's
            ' own icon and a tag built from the dictionary keys.
            If newloadComp.Element Is Nothing Then ' Carico non trovato
                newloadComp.TreeNode = OwnerCombo.TreeNodeElem.Nodes.Add( _
                    Language.GetFromDictionary("LoadElementCollection", "LoadElementCollection_Msg002"))
                newloadComp.TreeNode.ImageIndex = newloadComp.IconIndex
                newloadComp.TreeNode.SelectedImageIndex = newloadComp.IconIndex
                newloadComp.TreeNode.Tag = New TreeNodeTag( _
                    "LoadElementCollection", "LoadElementCollection_Msg002", "", newloadComp, "")
            Else
                newloadComp.TreeNode = OwnerCombo.TreeNodeElem.Nodes.Add(newloadComp.Element.ElementName(False))
                newloadComp.TreeNode.ImageIndex = newloadComp.Element.IconIndex
                newloadComp.TreeNode.SelectedImageIndex = newloadComp.Element.IconIndex
                newloadComp.TreeNode.Tag = New TreeNodeTag(newloadComp, newloadComp.Element.ElementName(False))
            End If
        Next i

        Call FileUtilities.BFileCheckBrClose(nfile)

    End Sub

End Class

Public Class LoadFunction

    Public PseudoTime As Single  ' Da 0 a 1
    Public Amplification As Single

    Public Sub Sett(ByVal PT As Single, ByVal Amp As Single)
        PseudoTime = PT
        Amplification = Amp
    End Sub

    Public Sub New(ByVal PT As Single, ByVal Amp As Single)
        Call Sett(PT, Amp)
    End Sub
End Class
