' Holds the job fields of a save game; Dim inside a Structure makes each field public.
Namespace Objects.SaveGame
Public Structure PlayerJob
    Dim cargo As String
    Dim company_trailer As String
    Dim source_company As String
    Dim target_company As String
    Dim job_distance As Integer
    Dim fuel_consumed As Integer
    Dim mass As Integer
End Structure
End Namespace
