
Public Class AppErrorTests
    ' The text for a code comes from the CompassErrors section of the Shell32 language file, without its markup.
    <Fact> Public Sub Description_GivesTheErrorTextForTheCode()
        Dim err As New CompassErrorsDNET.clsAppError
        Assert.Equal("Invalid operator name.", err.Description(CompassErrorsDNET.clsAppError.COMPASS_ERROR_CODES.RET_INVALID_OPERATOR_NAME))
        Assert.Equal("Could not connect to the database.", err.Description(516))
        ' Another part's module setting (005's clsStation sets its own) does not change where the text is read.
        CompassErrorsDNET.Internationalization.SetI8NModule("Shell32", "CompassStationServer")
        Assert.Equal("Are you sure you want to delete this class?", err.Description(633))
    End Sub

    ' The language name comes from General.txt in the installed path that Download32.ini names.
    <Fact> Public Sub GetLanguageString_NamesTheCurrentLanguage()
        Assert.Equal("English", CompassErrorsDNET.Internationalization.GetLanguageString())
    End Sub

    ' A float with a precision and no width keeps its value, a left-justified number is padded after it, %S uppercases.
    <Fact> Public Sub Sprintf_FormatsAFloatWithoutWidthAndALeftJustifiedNumber()
        Dim s As String = Nothing
        CompassErrorsDNET.Internationalization.Sprintf(s, "[%.2f] [%-4d] [%S]", 123.456, 42, "ab")
        Assert.Equal("[123.46] [42  ] [AB]", s)
    End Sub
End Class
