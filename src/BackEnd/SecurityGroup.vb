Namespace Passwordstate

    Public Class SecurityGroup

        ''' <summary>
        ''' The security groups of every site whose name holds the search text, in any case; "" finds them
        ''' all. ADSecurityGroup reads back as a Boolean. The flag takes no part in this search.
        ''' </summary>
        Public Shared Function SearchForSecurityGroups(search As String, flag As Boolean) As DataTable
            Return Query("SELECT SecurityGroupID, SecurityGroupName, ADSecurityGroup, SiteID FROM SecurityGroups WHERE instr(lower(SecurityGroupName), lower(?)) > 0", search)
        End Function

    End Class

End Namespace
