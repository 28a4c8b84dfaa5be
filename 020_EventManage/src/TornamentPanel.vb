''' <summary>
''' Declares an empty class, visible within its assembly, with no members.
''' </summary>
Friend Class TornamentPanel

End Class
