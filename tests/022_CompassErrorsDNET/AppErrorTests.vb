
Public Class AppErrorTests
    ' The text for a code comes from the CompassErrors section of the Shell32 language file, without its markup.
    <Fact> Public Sub Description_GivesTheErrorTextForTheCode()
        Dim err As New CompassErrorsDNET.clsAppError
        Assert.Equal("Invalid operator name.", err.Description(CompassErrorsDNET.clsAppError.COMPASS_ERROR_CODES.RET_INVALID_OPERATOR_NAME))
        Assert.Equal("Could not connect to the database.", err.Description(516))
    End Sub
End Class
