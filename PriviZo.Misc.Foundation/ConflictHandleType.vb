Imports System
''' <summary>
''' Values are implicit, running 0 to 2. SkipOne is what an unset variable reads as, and inserting a
''' member renumbers the ones after it.
''' </summary>
Public Enum ConflictHandleType
    ''' <summary>
    ''' 跳过一个(即不要搜索并直接删除存储在手机根目录的副本)
    ''' </summary>
    SkipOne
    ''' <summary>
    ''' 创建新副本
    ''' </summary>
    CreateNew
    ''' <summary>
    ''' 覆盖另一个(搜索并删除存储在手机根目录的副本)
    ''' </summary>
    CoverOne
End Enum
