''' <summary>
''' Larger images have larger values, so an unset variable reads as THUMBNAIL (0).
''' </summary>
Public Enum PhotoFormats
    ''' <summary>
    ''' 原始图片,图片大小,宽度,高度,品质都是0
    ''' </summary>
    ORIGINAL = 2
    ''' <summary>
    ''' 中等图片,
    ''' </summary>
    MEDIUM = 1
    ''' <summary>
    ''' 缩略图
    ''' </summary>
    THUMBNAIL = 0
End Enum
