''' <summary>Hands the program's strings back as they are given.</summary>
Friend NotInheritable Class StaticInitializerHolder
    Friend Shared Function GetString(ByVal value As String) As String
        Return value
    End Function
End Class
