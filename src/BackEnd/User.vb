Namespace Passwordstate

    Public Class User

        ''' <summary>
        ''' The users of every site whose UserID, first name or surname holds the search text, in any case;
        ''' "" finds them all. The two flags take no part in this search.
        ''' </summary>
        Public Shared Function SearchForUsers(search As String, flag1 As Boolean, flag2 As Boolean) As DataTable
            Return Query("SELECT UserID, FirstName, Surname, SiteID FROM Users WHERE instr(lower(UserID), lower(?)) > 0 OR instr(lower(FirstName), lower(?)) > 0 OR instr(lower(Surname), lower(?)) > 0", search, search, search)
        End Function

    End Class

End Namespace
