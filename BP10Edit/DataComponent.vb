Option Strict On


''' <summary>
''' The values are set explicitly to 0 through 3, so the numbers stay stable when stored or compared
''' as integers.
''' </summary>
Friend Enum TypeOfDEV
    BP2010A = 0
    BP2010E = 1
    BP98A = 2
    BP98E = 3
End Enum

Public Structure animalInfoStructure
    Public AID As String
    Public EID As String
    Public Weight As String
    Public SexAge As String
    Public Comment As String
End Structure
