Public Class ModelPointCollection
   Inherits ElementCollectionBase

   Sub New()
      MyBase.New()
   End Sub

   ''' <summary>
   ''' The filter checks Mass alone, so a point with zero Mass is dropped even if its AddedMass is
   ''' not zero.
   ''' </summary>
   Public Sub Add(ByVal ModelPoint As ModelPoint)

      ' We insert only Mass, masses of entity with zero mass(D0 of no mass) are not used
      ' in the current macromodelling process

      If (ModelPoint.Mass <> 0) Then List.Add(ModelPoint)

   End Sub

   ''' <summary>
   ''' An index outside 0..Count-1 shows a message and returns without removing anything, so no
   ''' exception reaches the caller.
   ''' </summary>
   Public Sub Remove(ByVal index As Integer)
      If index > Count - 1 Or index < 0 Then
         ThemeManagementUI.ShowMessage.MessageBox(CType(lang3dm.Language.GetFromDictionary("ModelPointCollection", "ModelPointCollection_Msg001"), String) _
           , "3DMacro", MessageBoxButtons.OK)
         Exit Sub
      End If
      List.RemoveAt(index)
   End Sub

   Default Public Property ModelPointCollection(ByVal index As Integer) As ModelPoint
      Get
         Return CType(List(index), ModelPoint)
      End Get
      Set(ByVal Value As ModelPoint)
         List(index) = Value
      End Set
   End Property

   Public Sub Reset()
      ' Reset the marked bit
      For Each mp As ModelPoint In List
         mp.Marked = False
      Next
   End Sub

   ''' <summary>
   ''' Each call marks the point it returns, so successive calls after Reset never return the same
   ''' point twice.
   ''' </summary>
   Function GetMinimumH() As ModelPoint
      ' Return the lower starting with unmarked elements
      Dim mp As ModelPoint : Dim hmin As Double = 10000
      For Each mp0 As ModelPoint In List

         If mp0.Marked = False Then
            If mp0.H < hmin Then hmin = CType(mp0.H, Double) : mp = mp0
         End If

      Next
      mp.Marked = True ' We mark the current element
      Return mp
   End Function

End Class
