''' <summary>
''' The add-on modules, each with its own licence on the key.
''' </summary>
Friend Enum ModuleEnum
    ModuleXTS
    ModuleGSC
    ModuleSSL
    ModulePFA
    ModuleAPS
    ModuleANS
End Enum
