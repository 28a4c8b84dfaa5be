' Keeps the vertical span of a node whose two children are ent1 and ent2. Leaves get their span
' from SetFirstPos. Each parent then spans from its first child's middle to its second child's
' middle through SetNextPos, so children must be placed before their parent.
Imports EventClassResult

Public Class Pack
    Inherits PackBase

    Public top As Integer
    Public bottom As Integer
    Public text1 As TextBox
    Public text2 As TextBox
    Public bronz As Boolean = False

    Public ReadOnly Property entry1 As Long
        Get
            Return CType(ent1, PackBase).UniqueNo
        End Get
    End Property
    Public ReadOnly Property entry2 As Long
        Get
            Return CType(ent2, PackBase).UniqueNo
        End Get
    End Property

    Public ReadOnly Property pkEntry1 As Pack
        Get
            Return CType(ent1, Pack)
        End Get
    End Property
    Public ReadOnly Property pkEntry2 As Pack
        Get
            Return CType(ent2, Pack)
        End Get
    End Property
    Public Shadows ReadOnly Property UniqueNo() As Long
        Get
            Return MyBase.UniqueNo
        End Get
    End Property

    ''' <summary>
    ''' Returns the new bottom; for example, toppos 40 with Height 20 gives 60.
    ''' </summary>
    Public Function SetFirstPos(toppos As Integer, Height As Integer) As Integer
        top = toppos
        bottom = toppos + Height
        Return bottom
    End Function

    Public Sub SetNextPos()
        ' Children spanning 0–20 and 20–40 give top 10 and bottom 30; the Double quotient is
        ' rounded when it is stored as an Integer.
        top = (ent1.top + ent1.bottom) / 2
        bottom = (ent2.top + ent2.bottom) / 2
    End Sub
End Class
