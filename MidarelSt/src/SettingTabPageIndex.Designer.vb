Public Enum SettingTabPageIndex
    ViewAndUnit = 0
    RuleCheck = 1
    OutputItem = 2
    Frame = 3
    DocumentLink = 4
End Enum
