' Holds an ordered list of Spring objects and stores it in the tagged binary file format.
' Serialize writes a bracketed block with the count and, for a non-empty list, the first spring's
' type and row followed by each spring's own record. inSerialize reads those tags back and
' rebuilds the springs for an owning wall element. SetCompanions links two collections index by
' index, and the two Add overloads append one spring or a whole collection.
Imports System.IO
Imports System.Windows.Forms
Imports BaseLyr
Imports lang3dm
Imports ThemeManagementUI

Public Class SpringCollection
    Inherits ElementCollectionBase


    Public Sub New()
        MyBase.new()

    End Sub


    Public Sub Add(ByVal Spring As Spring)
        List.Add(Spring)
    End Sub

    Public Sub Remove(ByVal index As Integer)
        ' Check to see if there is a Spring at the supplied index.
        If index > Count - 1 Or index < 0 Then
            ' If no Spring exists, a messagebox is shown and the operation is cancelled.
            Call ShowMessage.MessageBox(Language.GetFromDictionary("SpringCollection", "SpringCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
            Exit Sub
        Else
            List.RemoveAt(index)
        End If
    End Sub

    Default Public Overloads Property SpringCollection(ByVal index As Integer) As Spring
        Get
            ' The appropriate item is retrieved from the List object and
            ' explicitly cast to the Spring type, then returned to the 
            ' caller.
            Return CType(List.Item(index), Spring)
        End Get
        Set(ByVal Value As Spring)
            List.Item(index) = Value
        End Set
    End Property


#Region " Serialization "

    Private Const BFILE_COUNT As Byte = 1
    Private Const BFILE_TYPE As Byte = 2
    Private Const BFILE_ROW As Byte = 3
    Private Const BFILE_BEGINSPRINGS As Byte = 4

    Public Overloads Sub Serialize(ByVal nfile As FileStream)

        FileUtilities.BDataFileBracketAdd(nfile)

        ' Define number of springs in Spring Collection
        FileUtilities.BinaryWrite(nfile, BFILE_COUNT, Count)

        If Count > 0 Then
            ' Type and row come from the first spring only, so on reading every spring in the
            ' collection is rebuilt with these same two values.
            FileUtilities.BinaryWrite(nfile, BFILE_TYPE, Me(0).SpringType)
            FileUtilities.BinaryWrite(nfile, BFILE_ROW, Me(0).SpringRow)

            ' This marker tells inSerialize to stop reading header tags; the spring records follow
            ' directly after it.
            BinWrite.Put(nfile, BFILE_BEGINSPRINGS)
            For Each Spring As Spring In List
                Spring.Serialize(nfile)
            Next
        End If

        FileUtilities.BDataFileBracketClose(nfile)

    End Sub

    Public Overloads Sub inSerialize(ByVal nfile As FileStream, ByVal OwnerElement As Element)

        Dim N As Integer
        Dim st As Integer
        Dim tmp As Spring
        Dim irow As Integer
        Dim finito As Boolean = False


        FileUtilities.BFileCheckAdd(nfile)
        ' Reads header tags until the marker before the springs. It stops right after the count
        ' when that is zero, because an empty collection is written without type, row or marker.
        Do While finito = False

            Select Case BinRead.GetCode(nfile)

                Case BFILE_COUNT
                    N = BinRead.GetInteger(nfile)

                    If N = 0 Then finito = True

                Case BFILE_TYPE
                    st = BinRead.GetInteger(nfile)

                Case BFILE_ROW
                    irow = BinRead.GetInteger(nfile)

                Case BFILE_BEGINSPRINGS
                    finito = True

            End Select

        Loop
        ' Existing springs are discarded so the collection ends up holding exactly the N springs
        ' read from the file.
        Clear()

        For i As Integer = 0 To N - 1
            ' Each spring gets its position i as index and the shared type and row. The CType
            ' requires OwnerElement to be a WallElement before the spring reads its own record.
            tmp = New Spring(OwnerElement.model, CType(OwnerElement, WallElement), st, i, irow)
            tmp.inSerialize(nfile)
            Add(tmp)
        Next i

        FileUtilities.BFileCheckBrClose(nfile)

    End Sub

#End Region

    ''' <summary>
    ''' Pairs Me(i) with sc(i) in both directions, so sc must hold at least Count springs.
    ''' </summary>
    Public Sub SetCompanions(ByVal sc As SpringCollection)
        Dim i As Integer
        For i = 0 To Count - 1
            Me(i).SpringCompanion = sc(i)
            sc(i).SpringCompanion = Me(i)
        Next i
    End Sub

    Public Sub Add(ByVal sc As SpringCollection)
        Dim i As Integer
        ' A Nothing or empty collection adds nothing; otherwise springs are appended in their
        ' original order.
        If Not sc Is Nothing AndAlso sc.Count > 0 Then
            For i = 0 To sc.Count - 1
                Add(sc.SpringCollection(i))
            Next i
        End If
    End Sub

End Class
