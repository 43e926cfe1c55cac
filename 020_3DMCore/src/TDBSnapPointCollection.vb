Imports System.Windows.Forms

''' <summary>
''' Una collezione di oggetti <i>SnapPoint</i>
''' </summary>
Public Class TDBSnapPointCollection
  Inherits System.Collections.CollectionBase

  ''' <summary>
  ''' Aggiunge un punto di tipo <i>TDBSnapPoint</i> in coda alla lista
  ''' </summary>
  ''' <param name="TDBSnapPoint">Il punto di snap <i>TDBSnapPoint</i> da aggiungere alla collezione</param>
  Public Function Add(ByVal TDBSnapPoint As TDBSnapPoint) As TDBSnapPoint
    ' No duplicate check, so the same point can be added twice. The argument is returned so the
    ' call can be chained.
    List.Add(TDBSnapPoint)
    Add = TDBSnapPoint
  End Function

  ''' <summary>
  ''' Cancella un punto (<i>TDBSnapPoint</i> specificato dalla sua posizione <i>index</i>
  ''' </summary>
  ''' <param name="index">Intero che corrisponde alla posizione oggetto nella collezione</param>
  Public Sub Remove(ByVal index As Int32)
    ' An out-of-range index shows a message and removes nothing; no exception reaches the
    ' caller.
    If index > (Count() - 1) Or index < 0 Then
      ThemeManagementUI.ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("TDBSnapPointCollection", "TDBSnapPointCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
    Else
      List.RemoveAt(index)
    End If
  End Sub

  ''' <summary>
  ''' Proprieta di default per accedere agli elementi della collezione semplicemente digitando Objectcollection(i)
  ''' </summary>
  ''' <param name="index">Indice dell'elemento</param>
  ''' <value>Restituisce il valore</value>
  ''' <returns>Restituisce il valore indicato come argomento</returns>
  Public Overloads Default Property TDBSnapPointCollection(ByVal index As Int32) As TDBSnapPoint
    Get
      Return CType(List.Item(index), TDBSnapPoint)
    End Get
    Set(ByVal Value As TDBSnapPoint)
      List.Item(index) = Value
    End Set
  End Property

  ''' <summary>Cerca il punto nella collezione</summary>
  ''' <returns>Restituisce l'indice del punto nella collezione. Restituisce -1 se il punto non viene trovato.</returns>
  Public Overloads Function Find(ByVal p As TDBSnapPoint) As Integer
    ' Compares references, not coordinates. Returns the first index.
    For index As Int32 = 0 To Me.List.Count - 1
      Dim f As TDBSnapPoint = Me.List(index)
      If p Is f Then
        Return index
      End If
    Next
    Return -1
  End Function

  ''' <summary>Cerca il punto nella collezione</summary>
  ''' <returns>Restituisce il punto della collezione coincidente. Restituisce Nothing se il punto non viene trovato.</returns>
  Public Overloads Function Find(ByVal p As TDBPoint, Optional ByVal tol As Single = 0.1!) As TDBSnapPoint
    ' Coordinate match within tol, default 0.1; the first point in list order wins.
    For index As Int32 = 0 To Me.List.Count - 1
      Dim f As TDBSnapPoint = Me.List.Item(index)
      If p.IsCoincidentWith(f, tol) = True Then
        Return f
      End If
    Next
    Return Nothing
  End Function

  ''' <summary>
  ''' Seleziona o deseleziona il punto
  ''' </summary>
  ''' <param name="p">Punto da modificare</param>
  Public Sub Toggle(ByVal p As TDBSnapPoint)
    ' Keeps the Selected flag in step with membership. A point flagged Selected but not in the
    ' collection is left selected and unchanged.
    If p.Selected = True Then
      Dim i As Integer = Find(p)
      If i >= 0 Then
        p.Selected = False
        Remove(i)
      End If
    Else
      Add(p)
      p.Selected = True
    End If
  End Sub

  Public Sub ClearWall(ByVal w As Surface)
    ' Walks backwards so RemoveAt does not shift items still to be visited. Removed points keep
    ' their Selected flag. Passing Nothing removes every point with no wall.
    For i As Integer = List.Count - 1 To 0 Step -1
      If CType(List.Item(i), TDBSnapPoint).Wall Is w Then
        List.RemoveAt(i)
      End If
    Next
  End Sub

End Class
