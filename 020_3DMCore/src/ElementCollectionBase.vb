' Keeps a list of Element objects on top of CollectionBase and adds lookups by position, removal
' and a selection based on each element's mark flag. Repeated getMinZ calls hand back the unmarked
' elements one at a time in ascending getRelevantZ order, marking each as it goes. They return
' Nothing once all are marked. Reset clears every mark so the sequence can start over.
Imports Microsoft.VisualBasic
Imports System
Imports System.Collections

Public Class ElementCollectionBase
    Inherits CollectionBase


    Default Public ReadOnly Property GetElement(ByVal index As Integer) As Element
        Get
            Return CType(List(index), Element)
        End Get
    End Property

    'Ritorna il primo elemento.
    Public Function First() As Element
        If List.Count > 0 Then
            Return CType(Me(0), Element)
        Else
            Return Nothing
        End If
    End Function

    'Ritorna l'ultimo elemento.
    Public Function Last() As Element
        If List.Count > 0 Then
            Return CType(Me(List.Count - 1), Element)
        Else
            Return Nothing
        End If
    End Function

    'Restituisce l'Id dell'ultimo elemento.
    Public Function GetLastIndex() As Integer
        If List.Count > 0 Then
            Return CType(Me(List.Count - 1), Element).GetAsStructuralElement().Id
        Else
            ' Nothing converts to the Integer default, so an empty collection returns 0.
            Return Nothing
        End If
    End Function

    'Smarchia tutti gli elementi.
    Public Sub Reset()
        Dim obj As Object

        For Each obj In List
            CType(obj, Element).mark = False
        Next
    End Sub

    'Ritorna l'elemento avente Z minima
    Public Function getMinZ() As Element
        Dim zMin As Single
        Dim obj, voutObj As Element
        Dim z As Single

        obj = Nothing
        ' Marked elements are skipped, so only those not yet returned compete for the minimum.
        For Each voutObj In List
            If voutObj.mark = False Then
                If obj Is Nothing Then
                    obj = voutObj
                    zMin = voutObj.getRelevantZ
                Else
                    z = voutObj.getRelevantZ
                    ' Strict less-than means ties keep the earlier element in list order, e.g. two
                    ' elements at Z 2.0 return the first one.
                    If z < zMin Then
                        zMin = z
                        obj = voutObj
                    End If
                End If
            End If
        Next
        If Not obj Is Nothing Then
            ' Marking the chosen element keeps it out of the next call's search.
            obj.mark = True
        End If
        Return obj
    End Function

    'Rimuove l'elemento obj.
    Public Sub RemoveObj(ByVal obj As Object)
        If List.Contains(obj) Then
            ' obj is typed Object, so TreeNode is resolved through late binding at run time.
            If Not obj.TreeNode Is Nothing Then
                obj.TreeNode.Remove()
            End If
            List.Remove(obj)
        End If
    End Sub

    'Controlla l'esistenza.
    Public Function Contains(ByVal obj As Object) As Boolean
        If List.Contains(obj) Then
            Return True
        Else
            Return False
        End If
    End Function

    'Ritorna l'indice.
    Public Function IndexOf(ByVal obj As Object) As Integer
        Return List.IndexOf(obj)
    End Function
End Class
