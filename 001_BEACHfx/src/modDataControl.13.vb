Partial Module modDataControl

    Private Function UpgradeGovernorDatabaseFromVersion2_2_To_2_3() As Boolean
        Throw New NotImplementedException("Project management: create, open, clone, rename, delete and relocate projects")
    End Function

    Private Function UpgradeGovernorDatabaseFromVersion2_9_To_3_0() As Boolean
        Throw New NotImplementedException("Project management: create, open, clone, rename, delete and relocate projects")
    End Function

End Module
