''' <summary>
''' Defines enumerations for app install and uninstall progress, refresh status, outcomes of adding
''' a repository, and kinds of version comparison.
''' </summary>
Public Enum InstallState
    NeedAddApp = 0
    ''' <summary>
    ''' Values from here on are distinct powers of two.
    ''' </summary>
    Installing = 1
    InstallUploading = 2
    InstallCompleted = 4
    InstallCancel = 8
    UnInstalling = 16
    unInstallCompleted = 32
End Enum

Public Enum RefreshingState
    Waiting
    Working
    [Error]
    Completed
End Enum

Public Enum AddRepositoryResult
    Success
    HasExisted
    InvalidUrl
    UnknownError
End Enum

Public Enum VersionCompare
    Other = -1
    GreaterEqual = 0
    Greater = 1
    LowerEqual = 2
    Lower = 3
End Enum
