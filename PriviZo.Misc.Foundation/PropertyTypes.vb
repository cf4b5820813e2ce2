''' <summary>
''' Gives contact property kinds fixed, non-consecutive integer codes, with Unknow as -1.
''' </summary>
Public Enum PropertyTypes
    Unknow = -1
    PhoneNumber = 3
    Email = 4
    Address = 5
    [Date] = 12
    IM = 13
    RingTone = 16
    HomePage = 22
End Enum
