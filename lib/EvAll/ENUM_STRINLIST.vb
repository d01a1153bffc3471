''' <summary>
''' List kinds for CheckStrInList; the value is the width each list entry is padded to
''' (a store list holds 4-character store codes).
''' </summary>
Public Enum ENUM_STRINLIST As Short
    SCLIST = 4
End Enum
