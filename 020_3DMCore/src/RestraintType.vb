''' <summary>
''' First ids tried for the restraints a wall generates (Surface.AddRestraint takes the first
''' free id from there): Vertexes_ for those on the vertices of its elements, the same 100 the
''' other generated restraints start from.
''' </summary>
Public Enum RestraintType As Integer
    Vertexes_ = 100
End Enum
