' The database localisation server of the larger program. The parts import its namespace
' (024 clsPanel.ZoneAlphaWords.vb:10, clsPanelNonE2.vb:8) but call none of its members; their strings come
' through CompassErrorsDNET.Internationalization. This module only gives the namespace a type.
Public Module DBI18NMain
End Module
