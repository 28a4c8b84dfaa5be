''' <summary>
''' Exposes game number, unique number and a seed flag; SetPack takes u and g plus either two Long
''' values or two objects.
''' </summary>
Public Interface IPack
    ReadOnly Property GameNo As Long
    ReadOnly Property UniqueNo As Long
    ReadOnly Property seed As Boolean
    Function SetPack(ByVal u As Long, ByVal g As Long, ByVal r1 As Long, ByVal r2 As Long) As Boolean

    Sub SetPack(ByVal u As Long, ByVal g As Long, ByVal p1 As Object, ByVal p2 As Object)
End Interface
