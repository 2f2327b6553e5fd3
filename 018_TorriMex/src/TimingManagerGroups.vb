''' <summary>
''' Timing group codes; the constructor sub-entry 101 follows its group DocsAndPages, 100.
''' </summary>
Public Enum TimingManagerGroups
    [DocsAndPages] = 100
    DocsAndPages_Constructor = 101
End Enum
