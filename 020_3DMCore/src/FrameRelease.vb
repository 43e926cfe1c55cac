' Records which of six degrees of freedom are released, and with what stiffness. Indices 0 to 5
' cover translations U1–U3 and rotations R1–R3. Gdl and Stiffness are parallel arrays that Add and
' Clear keep in step, and a new instance starts fully cleared. The released entries can be listed
' in an EditableListView.
Imports lang3dm
Imports BaseLyr

Public Class FrameRelease
   Public Const U1 = 0
   Public Const U2 = 1
   Public Const U3 = 2
   Public Const R1 = 3
   Public Const R2 = 4
   Public Const R3 = 5
   ''' <summary>
   ''' Bound 5 gives six elements, indexed 0 to 5 to match the constants above.
   ''' </summary>
   Dim Gdl(5) As Boolean
   Dim Stiffness(5) As Single
   Public Sub New()
      Clear()
   End Sub
   Public Sub Add(ByVal rel_gdl As Integer, ByVal k As Single)
      Gdl(rel_gdl) = True
      Stiffness(rel_gdl) = k
   End Sub

   Public Sub Clear(ByVal rel_gdl As Integer)
      Gdl(rel_gdl) = False
      Stiffness(rel_gdl) = 0
   End Sub

   Public Sub Clear()
      For i = 0 To 5
         Clear(i)
      Next
   End Sub

   Public Function IsGdlSet(ByVal rel_gdl As Integer) As Boolean
      Return Gdl(rel_gdl)
   End Function
   Public Function GdlStiffness(ByVal rel_gdl As Integer) As Single
      If (Gdl(rel_gdl)) Then
         Return Stiffness(rel_gdl)
      Else
         ' −1 marks an unreleased degree of freedom, so it stays distinct from a released one
         ' whose stiffness is 0.
         Return -1
      End If
   End Function

   ''' <summary>
   ''' True as soon as any of the six degrees of freedom is released.
   ''' </summary>
   Public Function IsGdlSet() As Boolean
      For i = 0 To 5
         If Gdl(i) Then Return True
      Next
      Return False
   End Function

   Public Function GdlString(ByVal rel_gdl As Integer) As String
      Select Case rel_gdl
         Case 0
            Return "U1"
         Case 1
            Return "U2"
         Case 2
            Return "U3"
         Case 3
            Return "R1"
         Case 4
            Return "R2"
         Case 5
            Return "R3"
      End Select
      ' An index outside 0 to 5 returns Nothing.
      Return Nothing
   End Function

   Public Sub ShowProps(ByVal lst As EditableListView)
      For i = 0 To 5
         If Gdl(i) Then
            Dim ic As Integer
            ' Translations (0–2) pass 26 and rotations (3–5) pass 27 as the third argument to
            ' AddShowItem.
            If i < 3 Then
               ic = 26
            Else
               ic = 27
            End If
            ' The label is the dictionary text followed by the name, for example ending in "R2"
            ' for index 4.
            lst.AddShowItem(Language.GetFromDictionary("FrameRelease", "FrameRelease_Msg001") & GdlString(i), UtilBase.FormatStd(Stiffness(i)), ic)
         End If
      Next
   End Sub

End Class
