''' <summary>
''' The kind of USB key found by a full check: a stand-alone key (Max), a time-limited stand-alone
''' key, or a network key for 10, 50 or 250 users.
''' </summary>
Friend Enum aftHASPKeyType
    aftHASPKeyTypeMax = 0
    aftHASPKeyTypeTime
    aftHASPKeyTypeNet10
    aftHASPKeyTypeNet50
    aftHASPKeyTypeNet250
End Enum
