Option Strict Off
Imports BaseLyr
Imports dxi.DXiModel
Imports dxi.DXiView

Public Class TDBPointCollection
    Inherits System.Collections.CollectionBase

    Public DebugTag As Object

    Sub Add(ByVal pt As TDBPoint)
        If DebugTag IsNot Nothing Then
            Dim d As Single = pt.y
        End If
        List.Add(pt)
    End Sub

    Sub Add(ByVal x As Single, ByVal y As Single)
        If DebugTag IsNot Nothing Then
        End If
        Dim p As New TDBPoint(x, y, 0, False)
        Add(p)
    End Sub

    Sub AddIfNotPresent(ByVal p As TDBPoint, Optional ByVal tol As Single = 0.1F)
        If Not Exists(p, tol) Then
            List.Add(p)
        End If
    End Sub

    Sub AddIfNotLast(ByVal p As TDBPoint, Optional ByVal tol As Single = 0.1F)
        If DebugTag IsNot Nothing Then
            Dim d As Single = p.y
        End If
        If List.Count = 0 Then
            List.Add(p)
        ElseIf Not p.IsCoincidentWith(List(List.Count - 1), tol) Then
            List.Add(p)
        End If
    End Sub

    Sub Remove(ByVal index As Integer)
        ' Verifica della correttezza dell'indice.
        If index > Count - 1 Or index < 0 Then
            ThemeManagementUI.ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("TDBPointCollection", "TDBPointCollection_Msg001"), "3DMacro", System.Windows.Forms.MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub

    Sub RemoveObj(ByVal point As TDBPoint)
        List.Remove(point)
    End Sub

    Default Property Item(ByVal index As Integer) As TDBPoint
        Get
            Return CType(List(index), TDBPoint)
        End Get
        Set(ByVal Value As TDBPoint)
            List(index) = Value
        End Set
    End Property

    Property TDBPointCollection(ByVal index As Integer) As TDBPoint
        Get
            Return Me(index)
        End Get
        Set(ByVal Value As TDBPoint)
            List(index) = Value
        End Set
    End Property

    Sub Reset()
        For Each obj As TDBPoint In List
            obj.Active = True
        Next
    End Sub

    Function GetMinAbscissa(ByVal p0 As TDBPoint, ByVal dir As TDBPoint) As TDBPoint
        Dim Val As Single
        Dim res As TDBPoint = Nothing
        Dim v As Single
        For Each obj As TDBPoint In List
            If obj.Active Then
                If res Is Nothing Then
                    res = obj
                    Val = obj.Point.GetAbscissa(p0.Point, dir.Point)
                Else
                    v = CSng(obj.Point.GetAbscissa(p0.Point, dir.Point))
                    If v < Val Then
                        Val = v
                        res = obj
                    End If
                End If
            End If
        Next
        res.Active = False
        GetMinAbscissa = res
    End Function

    Function Exists(ByVal p0 As TDBPoint, Optional ByVal tol As Single = 0.0F) As Boolean
        For Each pt As TDBPoint In List
            If pt.IsCoincidentWith(p0, tol) Then
                Exists = True
                Exit Function
            End If
        Next
        Exists = False
    End Function

    Function GetMinMin() As TDBPoint
        If List.Count = 0 Then
            GetMinMin = Nothing
            Exit Function
        Else
            If List.Count <> 4 Then
                Return OldGetMinMin()
            Else

                Dim avgX As Single = 0
                Dim avgY As Single = 0

                For i As Integer = 0 To List.Count - 1
                    avgX += List(i).x
                    avgY += List(i).y
                Next

                avgX /= List.Count
                avgY /= List.Count

                For i As Integer = 0 To List.Count - 1
                    If List(i).x <= avgX And List(i).y <= avgY Then
                        GetMinMin = CType(List(i), TDBPoint)
                        Exit Function
                    End If
                Next
            End If
        End If
        Return Nothing
    End Function

    Function GetMaxMax() As TDBPoint
        If List.Count = 0 Then
            GetMaxMax = Nothing
            Exit Function
        Else


            If List.Count <> 4 Then
                Return OldGetMaxMax()
            Else

                Dim avgX As Single = 0
                Dim avgY As Single = 0

                For i As Integer = 0 To List.Count - 1
                    avgX += List(i).x
                    avgY += List(i).y
                Next

                avgX /= List.Count
                avgY /= List.Count

                For i As Integer = 0 To List.Count - 1
                    If List(i).x >= avgX And List(i).y >= avgY Then
                        GetMaxMax = CType(List(i), TDBPoint)
                        Exit Function
                    End If
                Next
            End If
        End If
        Return Nothing
    End Function

    Function GetMinMax() As TDBPoint
        If List.Count = 0 Then
            GetMinMax = Nothing
            Exit Function
        Else


            If List.Count <> 4 Then
                Return OldGetMinMax()
            Else
                Dim xm, ym As Single

                xm = CSng(List(0).x)
                ym = CSng(List(0).y)

                Dim avgX As Single = 0
                Dim avgY As Single = 0

                For i As Integer = 0 To List.Count - 1
                    avgX += List(i).x
                    avgY += List(i).y
                Next

                avgX /= List.Count
                avgY /= List.Count

                For i As Integer = 0 To List.Count - 1
                    If List(i).x <= avgX And List(i).y >= avgY Then
                        GetMinMax = CType(List(i), TDBPoint)
                        Exit Function
                    End If
                Next
            End If
        End If
        Return Nothing
    End Function

    Function GetMaxMin() As TDBPoint
        If List.Count = 0 Then
            GetMaxMin = Nothing
            Exit Function
        Else


            If List.Count <> 4 Then
                Return OldGetMaxMin()

            Else

                Dim avgX As Single = 0
                Dim avgY As Single = 0

                For i As Integer = 0 To List.Count - 1
                    avgX += List(i).x
                    avgY += List(i).y
                Next

                avgX /= List.Count
                avgY /= List.Count

                For i As Integer = 0 To List.Count - 1
                    If List(i).x >= avgX And List(i).y <= avgY Then
                        Return CType(List(i), TDBPoint)
                    End If
                Next
            End If
        End If
        Return Nothing
    End Function

    Function OldGetMinMin() As TDBPoint
        If List.Count = 0 Then
            OldGetMinMin = Nothing
            Exit Function

        End If
        Dim xm, ym As Single
        Dim m0 As TDBPoint

        xm = CSng(List(0).x)
        ym = CSng(List(0).y)
        m0 = CType(List(0), TDBPoint)
        Dim p As TDBPoint
        For i As Integer = 1 To List.Count - 1
            p = CType(List(i), TDBPoint)
            If p.x <= xm And p.y <= ym Then
                xm = p.x
                ym = p.y
                m0 = p
            End If
        Next
        Return m0
    End Function

    Function OldGetMaxMax() As TDBPoint
        If List.Count = 0 Then
            OldGetMaxMax = Nothing
            Exit Function

        End If
        Dim xM, yM As Single
        Dim M0 As TDBPoint

        xM = CSng(List(0).x)
        yM = CSng(List(0).y)
        M0 = CType(List(0), TDBPoint)
        Dim p As TDBPoint
        For i As Integer = 1 To List.Count - 1
            p = CType(List(i), TDBPoint)
            If p.x >= xM And p.y >= yM Then
                xM = p.x
                yM = p.y
                M0 = p
            End If
        Next
        Return M0
    End Function

    Function OldGetMinMax() As TDBPoint
        If List.Count = 0 Then
            OldGetMinMax = Nothing
            Exit Function

        End If
        Dim xm, yM As Single
        Dim M0 As TDBPoint

        xm = CSng(List(0).x)
        yM = CSng(List(0).y)
        M0 = CType(List(0), TDBPoint)
        Dim p As TDBPoint
        For i As Integer = 1 To List.Count - 1
            p = CType(List(i), TDBPoint)
            If p.x <= xm And p.y >= yM Then
                xm = p.x
                yM = p.y
                M0 = p
            End If
        Next
        Return M0
    End Function

    Function OldGetMaxMin() As TDBPoint
        If List.Count = 0 Then
            OldGetMaxMin = Nothing
            Exit Function

        End If
        Dim xM, ym As Single
        Dim M0 As TDBPoint

        xM = CSng(List(0).x)
        ym = CSng(List(0).y)
        M0 = CType(List(0), TDBPoint)
        Dim p As TDBPoint
        For i As Integer = 1 To List.Count - 1
            p = CType(List(i), TDBPoint)
            If p.x >= xM And p.y <= ym Then
                xM = p.x
                ym = p.y
                M0 = p
            End If
        Next
        Return M0
    End Function


    Function Clone() As TDBPointCollection
        Dim res As New TDBPointCollection
        Dim pt0 As TDBPoint
        For Each p As TDBPoint In List
            pt0 = New TDBPoint(p.x, p.y, 0, False)
            res.Add(pt0)
            res.GetLast.data = p.data
        Next
        Return res
    End Function

    Public Function IsRealRectangle() As Boolean
        If (Not List.Count = 4) And (Not List.Count = 5) Then Return False

        If List.Count = 5 Then
            If Me(0).x <> Me(4).x Then Return False
            If Me(0).y <> Me(4).y Then Return False
        End If

        '       ---          3          2
        '       | |          ___________ 
        '       | |          |          |
        '       ---          |          |
        '                   0|__________|1

        If Me(0).x = Me(1).x _
           AndAlso Me(2).x = Me(3).x _
           AndAlso Me(1).x <> Me(2).x _
           AndAlso Me(0).x <> Me(3).x _
           AndAlso Me(0).y <> Me(1).y _
           AndAlso Me(2).y <> Me(3).y _
           AndAlso Me(0).y = Me(3).y _
           AndAlso Me(1).y = Me(2).y _
            Then
            Return True
        ElseIf Me(0).y = Me(1).y _
           AndAlso Me(2).y = Me(3).y _
           AndAlso Me(1).y <> Me(2).y _
           AndAlso Me(0).y <> Me(3).y _
           AndAlso Me(0).x <> Me(1).x _
           AndAlso Me(2).x <> Me(3).x _
           AndAlso Me(0).x = Me(3).x _
           AndAlso Me(1).x = Me(2).x _
            Then
            Return True
        End If

        Return False

    End Function

    Public Function GetYMin() As Single
        If Me.Count = 0 Then
            Return 0
        End If

        Dim y As Single = Me(0).y
        Dim gap As Single = 0
        For i As Integer = 1 To Me.Count - 1
            gap = Me(i).y
            If gap < y Then
                y = gap
            End If
        Next
        Return y
    End Function

    Public Function GetYMax() As Single
        If Me.Count = 0 Then
            Return 0
        End If

        Dim y As Single = Me(0).y
        Dim gap As Single = 0
        For i As Integer = 1 To Me.Count - 1
            gap = Me(i).y
            If gap > y Then
                y = gap
            End If
        Next
        Return y
    End Function

    Public Function GetXMin() As Single
        If Me.Count = 0 Then
            Return 0
        End If

        Dim x As Single = Me(0).x
        Dim gap As Single = 0
        For i As Integer = 1 To Me.Count - 1
            gap = Me(i).x
            If gap < x Then
                x = gap
            End If
        Next
        Return x
    End Function

    Public Function GetXMax() As Single
        If Me.Count = 0 Then
            Return 0
        End If

        Dim x As Single = Me(0).x
        Dim gap As Single = 0
        For i As Integer = 1 To Me.Count - 1
            gap = Me(i).x
            If gap > x Then
                x = gap
            End If
        Next
        Return x
    End Function

    Public Function GetVector2FCollection() As Vector2FCollection
        Dim res As New Vector2FCollection
        For Each item As TDBPoint In List
            res.Add(item.Point)
        Next
        Return res
    End Function

    Public Function GetFirst() As TDBPoint
        If Me.Count > 0 Then

            Return Me(0)
        Else
            Return Nothing
        End If
    End Function
    Public Function GetLast() As TDBPoint
        If Me.Count > 0 Then

            Return Me(Me.Count - 1)
        Else
            Return Nothing
        End If
    End Function

End Class
