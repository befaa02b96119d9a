Namespace ArrayComparison

Friend Class LateBoundArrayComparer
Implements System.Collections.IComparer

 Private sortArray(,) As Object

 Sub New(ByVal theArray(,) As Object)
  MyBase.New()
  sortArray = theArray
 End Sub

#Region " IComparer Members "

 Public Function Compare(ByVal x As Object, ByVal y As Object) _
 As Integer Implements System.Collections.IComparer.Compare

  ' x and y are row indices; rows are ordered by their column-0 entries (the file names).
  Return CType(Me.sortArray(CInt(x), 0).CompareTo(Me.sortArray(CInt(y), 0)), Integer)

 End Function

#End Region

End Class

End Namespace
