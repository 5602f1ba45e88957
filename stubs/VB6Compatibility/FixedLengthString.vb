' Stands in for Microsoft.VisualBasic.Compatibility.VB6.FixedLengthString: the VB6 String * n.
Namespace VB6

    Public Class FixedLengthString
        Private ReadOnly mLength As Integer
        Private mValue As String

        Public Sub New(ByVal MaxChars As Integer)
            mLength = MaxChars
            mValue = New String(ChrW(0), MaxChars)
        End Sub

        Public Sub New(ByVal MaxChars As Integer, ByVal InitialValue As String)
            Me.New(MaxChars)
            Value = InitialValue
        End Sub

        ' Longer values are cut, shorter ones padded with spaces.
        Public Property Value() As String
            Get
                Return mValue
            End Get
            Set(ByVal v As String)
                If v Is Nothing Then v = ""
                mValue = If(v.Length >= mLength, v.Substring(0, mLength), v.PadRight(mLength))
            End Set
        End Property

        Public Overrides Function ToString() As String
            Return mValue
        End Function
    End Class

    Public Enum DrawStyleConstants
        vbSolid = 0
        vbDash = 1
        vbDot = 2
        vbDashDot = 3
        vbDashDotDot = 4
        vbInvisible = 5
        vbInsideSolid = 6
    End Enum

    Public Enum PrinterObjectConstants
        vbPRORPortrait = 1
        vbPRORLandscape = 2
    End Enum

End Namespace
