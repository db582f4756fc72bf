''' <summary>
''' Holds shared string codes for race attributes: kinds, targets, classes, places, grades, going,
''' handicap kinds, and Japanese bet-type labels. They are Public Shared fields rather than Const,
''' so any code can reassign them at run time.
''' </summary>
Public Class KConstants

    'races
    Public Shared conKindT As String = "T"
    Public Shared conKindD As String = "D"
    Public Shared conTarget2 As String = "11"
    Public Shared conTarget3 As String = "12"
    Public Shared conTargetOver3 As String = "13"
    Public Shared conTargetOver4 As String = "14"
    Public Shared conClassOpen As String = "999"
    ''' <summary>
    ''' Class codes are fixed-width text compared as strings, so "016" and "16" differ and leading
    ''' zeros must be kept.
    ''' </summary>
    Public Shared conClass1600 As String = "016"
    Public Shared conClass1000 As String = "010"
    Public Shared conClass900 As String = "009"
    Public Shared conClass500 As String = "005"
    Public Shared conClassMisyori As String = "703"
    Public Shared conClassMissyuso As String = "702"
    Public Shared conClassShinba As String = "701"
    ''' <summary>
    ''' Place codes are zero-padded to two characters; JraHp.GetListPage puts its placeCode string
    ''' first in the lookup key.
    ''' </summary>
    Public Shared conPlaceSapporo As String = "01"
    Public Shared conPlaceHakodate As String = "02"
    Public Shared conPlaceFukushima As String = "03"
    Public Shared conPlaceNigata As String = "04"
    Public Shared conPlaceTokyo As String = "05"
    Public Shared conPlaceNakayama As String = "06"
    Public Shared conPlaceChukyo As String = "07"
    Public Shared conPlaceKyoto As String = "08"
    Public Shared conPlaceHanshin As String = "09"
    Public Shared conPlaceKokura As String = "10"
    Public Shared conGradeG1 As String = "A"
    Public Shared conGradeG2 As String = "B"
    Public Shared conGradeG3 As String = "C"
    Public Shared conGradeNotG As String = "D"
    Public Shared conGradeTokubetsu As String = "E"
    Public Shared conGradeJG1 As String = "F"
    Public Shared conGradeJG2 As String = "G"
    Public Shared conGradeJG3 As String = "H"
    ''' <summary>
    ''' This grade code is a single space, so a value trimmed before comparison would no longer
    ''' match it.
    ''' </summary>
    Public Shared conGradeHiraba As String = " "
    ''' <summary>
    ''' The going and handicap codes reuse the digits 1 to 4, so a value alone does not tell which
    ''' set it belongs to.
    ''' </summary>
    Public Shared conBabaRyo As String = "1"
    Public Shared conBabaYayaOmo As String = "2"
    Public Shared conBabaOmo As String = "3"
    Public Shared conBabaFuryo As String = "4"
    Public Shared conKindHandiHandi As String = "1"
    Public Shared conKindHandiBettei As String = "2"
    Public Shared conKindHandiBarei As String = "3"
    Public Shared conKindHandiTeiryo As String = "4"
    ''' <summary>
    ''' These are Japanese labels rather than codes; matching text must use exactly the same
    ''' characters.
    ''' </summary>
    Public Shared conKaimeTan As String = "単勝"
    Public Shared conKaimeFuku As String = "複勝"
    Public Shared conKaimeWaku As String = "枠連"
    Public Shared conKaimeUma As String = "馬連"
    Public Shared conKaimeWide As String = "拡連"
    Public Shared conKaimeUmaTan As String = "馬単"
    Public Shared conKaime3RenFuku As String = "三複"
    Public Shared conKaime3RenTan As String = "三単"

End Class
