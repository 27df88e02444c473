''' <summary>
''' Two Oid initialization moments: after construction (0) or on saving (1).
''' </summary>
Public Enum OidInitializationMode
    AfterConstruction = 0
    OnSaving = 1
End Enum
