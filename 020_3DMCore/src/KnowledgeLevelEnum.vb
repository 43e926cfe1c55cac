''' <summary>
''' Knowledge level of an existing building (the materials' KnowledgeLevel, 1 to 3), which sets
''' the confidence factor: 1.35 for limited, 1.2 for reduced, 1.0 for full knowledge.
''' </summary>
Public Enum KnowledgeLevelEnum As Integer
    LimitedEnumeration = 1
    ReducedEnumeration = 2
    FullEnumeration = 3
End Enum
