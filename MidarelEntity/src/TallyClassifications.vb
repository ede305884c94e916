''' <summary>
''' 集計区分
''' </summary>
Public Enum TallyClassifications
    Tenant
End Enum
