' Holds clsPanel helpers for zone alpha words and panel type text. Zone_Alpha_Add looks a word up
' first in the rstWords recordset by its word column and then in the objDtWords table by
' focus_point_desc. It returns the stored zone_alpha_num and reports through ByRef arguments
' whether the word was custom and which suffix value applies. GetPanelRevText asks a fresh
' clsPanelType for the panel type with the given id and returns its revision text.
' LoadAlphaWordMapping_L5000_5100 builds a fixed integer-to-integer lookup, and the delegate types
' fix call signatures for code elsewhere in the class. Both lookup functions pass any runtime
' error back to their caller.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System
Imports PTServerDNET
Imports DBPanelServerDNET
Imports PanelSpecifics
Imports SystemUtilityDNET
Imports Compass
Imports DBI18NServerDNET
Imports E2Utility
Imports CompassErrorsDNET

Partial Public Class clsPanel

    Public Delegate Sub NewDecodeEventHandler()

    ''' <summary>
    ''' Private, so only code inside clsPanel can create or invoke instances; any method bound to it
    ''' must take four Integer arguments and return an Integer.
    ''' </summary>
    Private Delegate Function VarPtrCallbackDelegate(ByVal address As Integer, ByVal unused1 As Integer, ByVal unused2 As Integer, ByVal unused3 As Integer) As Integer

    Public Delegate Sub validationErrorEventHandler()

    ''' <summary>
    ''' Builds a new dictionary on every call, so nothing is shared between callers and a caller
    ''' that keeps the returned instance avoids rebuilding it. Keys run without gaps from 512 to 713
    ''' (202 entries), and the values rise strictly with the key, so each value appears once and a
    ''' reverse lookup is unambiguous. Dictionary.Add throws ArgumentException on a repeated key, so
    ''' any added entry needs a key not already listed. A key outside 512 to 713 is absent, and
    ''' indexing with it throws KeyNotFoundException, so TryGetValue or ContainsKey suits unchecked
    ''' input.
    ''' </summary>
    Private Function LoadAlphaWordMapping_L5000_5100() As Dictionary(Of Integer, Integer)

        Dim AlphaWordMapping_L5000_5100 As New Dictionary(Of Integer, Integer)
        AlphaWordMapping_L5000_5100.Add(512, 106)
        AlphaWordMapping_L5000_5100.Add(513, 127)
        AlphaWordMapping_L5000_5100.Add(514, 131)
        AlphaWordMapping_L5000_5100.Add(515, 142)
        AlphaWordMapping_L5000_5100.Add(516, 144)
        AlphaWordMapping_L5000_5100.Add(517, 149)
        AlphaWordMapping_L5000_5100.Add(518, 151)
        AlphaWordMapping_L5000_5100.Add(519, 157)
        AlphaWordMapping_L5000_5100.Add(520, 160)
        AlphaWordMapping_L5000_5100.Add(521, 161)
        AlphaWordMapping_L5000_5100.Add(522, 162)
        AlphaWordMapping_L5000_5100.Add(523, 164)
        AlphaWordMapping_L5000_5100.Add(524, 165)
        AlphaWordMapping_L5000_5100.Add(525, 166)
        AlphaWordMapping_L5000_5100.Add(526, 178)
        AlphaWordMapping_L5000_5100.Add(527, 182)
        AlphaWordMapping_L5000_5100.Add(528, 186)
        AlphaWordMapping_L5000_5100.Add(529, 189)
        AlphaWordMapping_L5000_5100.Add(530, 194)
        AlphaWordMapping_L5000_5100.Add(531, 203)
        AlphaWordMapping_L5000_5100.Add(532, 208)
        AlphaWordMapping_L5000_5100.Add(533, 213)
        AlphaWordMapping_L5000_5100.Add(534, 216)
        AlphaWordMapping_L5000_5100.Add(535, 218)
        AlphaWordMapping_L5000_5100.Add(536, 228)
        AlphaWordMapping_L5000_5100.Add(537, 229)
        AlphaWordMapping_L5000_5100.Add(538, 230)
        AlphaWordMapping_L5000_5100.Add(539, 233)
        AlphaWordMapping_L5000_5100.Add(540, 236)
        AlphaWordMapping_L5000_5100.Add(541, 237)
        AlphaWordMapping_L5000_5100.Add(542, 242)
        AlphaWordMapping_L5000_5100.Add(543, 247)
        AlphaWordMapping_L5000_5100.Add(544, 249)
        AlphaWordMapping_L5000_5100.Add(545, 251)
        AlphaWordMapping_L5000_5100.Add(546, 255)
        AlphaWordMapping_L5000_5100.Add(547, 261)
        AlphaWordMapping_L5000_5100.Add(548, 264)
        AlphaWordMapping_L5000_5100.Add(549, 266)
        AlphaWordMapping_L5000_5100.Add(550, 267)
        AlphaWordMapping_L5000_5100.Add(551, 273)
        AlphaWordMapping_L5000_5100.Add(552, 276)
        AlphaWordMapping_L5000_5100.Add(553, 281)
        AlphaWordMapping_L5000_5100.Add(554, 284)
        AlphaWordMapping_L5000_5100.Add(555, 287)
        AlphaWordMapping_L5000_5100.Add(556, 292)
        AlphaWordMapping_L5000_5100.Add(557, 301)
        AlphaWordMapping_L5000_5100.Add(558, 307)
        AlphaWordMapping_L5000_5100.Add(559, 308)
        AlphaWordMapping_L5000_5100.Add(560, 310)
        AlphaWordMapping_L5000_5100.Add(561, 313)
        AlphaWordMapping_L5000_5100.Add(562, 315)
        AlphaWordMapping_L5000_5100.Add(563, 318)
        AlphaWordMapping_L5000_5100.Add(564, 319)
        AlphaWordMapping_L5000_5100.Add(565, 323)
        AlphaWordMapping_L5000_5100.Add(566, 325)
        AlphaWordMapping_L5000_5100.Add(567, 331)
        AlphaWordMapping_L5000_5100.Add(568, 333)
        AlphaWordMapping_L5000_5100.Add(569, 342)
        AlphaWordMapping_L5000_5100.Add(570, 344)
        AlphaWordMapping_L5000_5100.Add(571, 347)
        AlphaWordMapping_L5000_5100.Add(572, 353)
        AlphaWordMapping_L5000_5100.Add(573, 356)
        AlphaWordMapping_L5000_5100.Add(574, 357)
        AlphaWordMapping_L5000_5100.Add(575, 359)
        AlphaWordMapping_L5000_5100.Add(576, 361)
        AlphaWordMapping_L5000_5100.Add(577, 366)
        AlphaWordMapping_L5000_5100.Add(578, 368)
        AlphaWordMapping_L5000_5100.Add(579, 372)
        AlphaWordMapping_L5000_5100.Add(580, 376)
        AlphaWordMapping_L5000_5100.Add(581, 378)
        AlphaWordMapping_L5000_5100.Add(582, 379)
        AlphaWordMapping_L5000_5100.Add(583, 380)
        AlphaWordMapping_L5000_5100.Add(584, 381)
        AlphaWordMapping_L5000_5100.Add(585, 382)
        AlphaWordMapping_L5000_5100.Add(586, 384)
        AlphaWordMapping_L5000_5100.Add(587, 386)
        AlphaWordMapping_L5000_5100.Add(588, 387)
        AlphaWordMapping_L5000_5100.Add(589, 389)
        AlphaWordMapping_L5000_5100.Add(590, 391)
        AlphaWordMapping_L5000_5100.Add(591, 394)
        AlphaWordMapping_L5000_5100.Add(592, 398)
        AlphaWordMapping_L5000_5100.Add(593, 399)
        AlphaWordMapping_L5000_5100.Add(594, 402)
        AlphaWordMapping_L5000_5100.Add(595, 407)
        AlphaWordMapping_L5000_5100.Add(596, 409)
        AlphaWordMapping_L5000_5100.Add(597, 411)
        AlphaWordMapping_L5000_5100.Add(598, 415)
        AlphaWordMapping_L5000_5100.Add(599, 417)
        AlphaWordMapping_L5000_5100.Add(600, 421)
        AlphaWordMapping_L5000_5100.Add(601, 424)
        AlphaWordMapping_L5000_5100.Add(602, 427)
        AlphaWordMapping_L5000_5100.Add(603, 429)
        AlphaWordMapping_L5000_5100.Add(604, 432)
        AlphaWordMapping_L5000_5100.Add(605, 441)
        AlphaWordMapping_L5000_5100.Add(606, 443)
        AlphaWordMapping_L5000_5100.Add(607, 455)
        AlphaWordMapping_L5000_5100.Add(608, 457)
        AlphaWordMapping_L5000_5100.Add(609, 459)
        AlphaWordMapping_L5000_5100.Add(610, 462)
        AlphaWordMapping_L5000_5100.Add(611, 465)
        AlphaWordMapping_L5000_5100.Add(612, 467)
        AlphaWordMapping_L5000_5100.Add(613, 469)
        AlphaWordMapping_L5000_5100.Add(614, 472)
        AlphaWordMapping_L5000_5100.Add(615, 478)
        AlphaWordMapping_L5000_5100.Add(616, 481)
        AlphaWordMapping_L5000_5100.Add(617, 488)
        AlphaWordMapping_L5000_5100.Add(618, 491)
        AlphaWordMapping_L5000_5100.Add(619, 494)
        AlphaWordMapping_L5000_5100.Add(620, 499)
        AlphaWordMapping_L5000_5100.Add(621, 501)
        AlphaWordMapping_L5000_5100.Add(622, 503)
        AlphaWordMapping_L5000_5100.Add(623, 505)
        AlphaWordMapping_L5000_5100.Add(624, 509)
        AlphaWordMapping_L5000_5100.Add(625, 511)
        AlphaWordMapping_L5000_5100.Add(626, 513)
        AlphaWordMapping_L5000_5100.Add(627, 517)
        AlphaWordMapping_L5000_5100.Add(628, 523)
        AlphaWordMapping_L5000_5100.Add(629, 525)
        AlphaWordMapping_L5000_5100.Add(630, 527)
        AlphaWordMapping_L5000_5100.Add(631, 528)
        AlphaWordMapping_L5000_5100.Add(632, 530)
        AlphaWordMapping_L5000_5100.Add(633, 532)
        AlphaWordMapping_L5000_5100.Add(634, 534)
        AlphaWordMapping_L5000_5100.Add(635, 535)
        AlphaWordMapping_L5000_5100.Add(636, 537)
        AlphaWordMapping_L5000_5100.Add(637, 540)
        AlphaWordMapping_L5000_5100.Add(638, 541)
        AlphaWordMapping_L5000_5100.Add(639, 544)
        AlphaWordMapping_L5000_5100.Add(640, 546)
        AlphaWordMapping_L5000_5100.Add(641, 548)
        AlphaWordMapping_L5000_5100.Add(642, 550)
        AlphaWordMapping_L5000_5100.Add(643, 551)
        AlphaWordMapping_L5000_5100.Add(644, 553)
        AlphaWordMapping_L5000_5100.Add(645, 559)
        AlphaWordMapping_L5000_5100.Add(646, 562)
        AlphaWordMapping_L5000_5100.Add(647, 565)
        AlphaWordMapping_L5000_5100.Add(648, 566)
        AlphaWordMapping_L5000_5100.Add(649, 568)
        AlphaWordMapping_L5000_5100.Add(650, 572)
        AlphaWordMapping_L5000_5100.Add(651, 575)
        AlphaWordMapping_L5000_5100.Add(652, 577)
        AlphaWordMapping_L5000_5100.Add(653, 580)
        AlphaWordMapping_L5000_5100.Add(654, 582)
        AlphaWordMapping_L5000_5100.Add(655, 584)
        AlphaWordMapping_L5000_5100.Add(656, 586)
        AlphaWordMapping_L5000_5100.Add(657, 592)
        AlphaWordMapping_L5000_5100.Add(658, 593)
        AlphaWordMapping_L5000_5100.Add(659, 594)
        AlphaWordMapping_L5000_5100.Add(660, 596)
        AlphaWordMapping_L5000_5100.Add(661, 597)
        AlphaWordMapping_L5000_5100.Add(662, 600)
        AlphaWordMapping_L5000_5100.Add(663, 603)
        AlphaWordMapping_L5000_5100.Add(664, 605)
        AlphaWordMapping_L5000_5100.Add(665, 608)
        AlphaWordMapping_L5000_5100.Add(666, 611)
        AlphaWordMapping_L5000_5100.Add(667, 612)
        AlphaWordMapping_L5000_5100.Add(668, 618)
        AlphaWordMapping_L5000_5100.Add(669, 622)
        AlphaWordMapping_L5000_5100.Add(670, 624)
        AlphaWordMapping_L5000_5100.Add(671, 626)
        AlphaWordMapping_L5000_5100.Add(672, 630)
        AlphaWordMapping_L5000_5100.Add(673, 632)
        AlphaWordMapping_L5000_5100.Add(674, 635)
        AlphaWordMapping_L5000_5100.Add(675, 638)
        AlphaWordMapping_L5000_5100.Add(676, 640)
        AlphaWordMapping_L5000_5100.Add(677, 642)
        AlphaWordMapping_L5000_5100.Add(678, 644)
        AlphaWordMapping_L5000_5100.Add(679, 648)
        AlphaWordMapping_L5000_5100.Add(680, 649)
        AlphaWordMapping_L5000_5100.Add(681, 651)
        AlphaWordMapping_L5000_5100.Add(682, 652)
        AlphaWordMapping_L5000_5100.Add(683, 654)
        AlphaWordMapping_L5000_5100.Add(684, 657)
        AlphaWordMapping_L5000_5100.Add(685, 660)
        AlphaWordMapping_L5000_5100.Add(686, 661)
        AlphaWordMapping_L5000_5100.Add(687, 663)
        AlphaWordMapping_L5000_5100.Add(688, 670)
        AlphaWordMapping_L5000_5100.Add(689, 674)
        AlphaWordMapping_L5000_5100.Add(690, 676)
        AlphaWordMapping_L5000_5100.Add(691, 681)
        AlphaWordMapping_L5000_5100.Add(692, 682)
        AlphaWordMapping_L5000_5100.Add(693, 685)
        AlphaWordMapping_L5000_5100.Add(694, 686)
        AlphaWordMapping_L5000_5100.Add(695, 688)
        AlphaWordMapping_L5000_5100.Add(696, 696)
        AlphaWordMapping_L5000_5100.Add(697, 698)
        AlphaWordMapping_L5000_5100.Add(698, 700)
        AlphaWordMapping_L5000_5100.Add(699, 701)
        AlphaWordMapping_L5000_5100.Add(700, 703)
        AlphaWordMapping_L5000_5100.Add(701, 704)
        AlphaWordMapping_L5000_5100.Add(702, 705)
        AlphaWordMapping_L5000_5100.Add(703, 707)
        AlphaWordMapping_L5000_5100.Add(704, 712)
        AlphaWordMapping_L5000_5100.Add(705, 716)
        AlphaWordMapping_L5000_5100.Add(706, 720)
        AlphaWordMapping_L5000_5100.Add(707, 722)
        AlphaWordMapping_L5000_5100.Add(708, 728)
        AlphaWordMapping_L5000_5100.Add(709, 730)
        AlphaWordMapping_L5000_5100.Add(710, 731)
        AlphaWordMapping_L5000_5100.Add(711, 733)
        AlphaWordMapping_L5000_5100.Add(712, 736)
        AlphaWordMapping_L5000_5100.Add(713, 737)

        ' Assigning to the function name sets the return value, and the dictionary built here
        ' passes to the caller, which owns it from then on.
        LoadAlphaWordMapping_L5000_5100 = AlphaWordMapping_L5000_5100

    End Function


    ''' <summary>
    ''' Each call constructs a new clsPanelType and asks it for the record with the given id, so
    ''' nothing is cached between calls. The id is passed ByRef but is only read. The result is the
    ''' panel_name_rev_text of the object returned by get_PanelType. Any failure in construction,
    ''' lookup or the property read goes to ErrHandler.
    ''' </summary>
    Private Function GetPanelRevText(ByRef lPanelTypeRevId As Integer) As String
        'Gets a short desc of the panel type.
        On Error GoTo ErrHandler
        Dim PT As New PTServerDNET.clsPanelType
        Dim objPanelTypeTmp1 As New PTServerDNET.clsPanelType

        objPanelTypeTmp1 = PT.get_PanelType(lPanelTypeRevId)
        GetPanelRevText = objPanelTypeTmp1.panel_name_rev_text

        If Not PT Is Nothing Then
            PT = Nothing
        End If

        If Not PT Is Nothing Then
            PT = Nothing
        End If

        'User defined errors must be handled here
        Exit Function

' Re-raises with the same number, source and description so the caller's own handler sees the
' error unchanged; control leaves the function through the raised error.
ErrHandler:
        'Don't handle the error here, instead raise the current error to the
        'calling function for processing
        Err.Raise(Err.Number, Err.Source, Err.Description)
        'Raise an error to the calling function
    End Function


    ''' <summary>
    ''' Returns the zone_alpha_num of a known word, or 0 when the word is in neither source. bCustom
    ''' comes back 0 for a known word and -1 for an unknown one. suffix_val is 3 for an unknown
    ''' word, 2 for a known word containing the uppercase sequence 'S, and 0 otherwise. Example:
    ''' DOG'S found in rstWords gives its number, bCustom 0 and suffix_val 2. An unknown CAT'S gives
    ''' 0, bCustom -1 and suffix_val 3, because the unknown case takes precedence over the
    ''' possessive check.
    ''' </summary>
    Private Function Zone_Alpha_Add(ByVal strWord As String, ByRef bCustom As Integer, ByRef suffix_val As Integer) As Integer
        On Error GoTo ErrHandler

        ' Reset first so a value left in the caller's variable never survives a call where no
        ' suffix rule applies.
        suffix_val = 0

        ' Clearing the filter before applying the word criteria makes the result depend only on
        ' this word. The word filter stays in place on return, so other code reading rstWords
        ' afterwards sees only the rows that matched here until it sets Filter again.
        rstWords.Filter = ADODB.FilterGroupEnum.adFilterNone
        ' Single quotes are doubled so a word such as DOG'S forms a valid quoted literal in the
        ' ADO filter instead of ending the string early.
        rstWords.Filter = "word='" & strWord.Replace("'", "''") & "'"

        ' After filtering, RecordCount counts only matching rows and the current record is the
        ' first match, so when a word is listed twice the first one wins.
        If rstWords.RecordCount > 0 Then
            Zone_Alpha_Add = rstWords.Fields("zone_alpha_num").Value
            bCustom = 0
        Else
            Dim rows() As Data.DataRow
            ' The fallback source uses the same quote doubling in the DataTable expression, and
            ' only the first matching row is used when several share the description.
            rows = objDtWords.Select("[focus_point_desc]='" & strWord.Replace("'", "''") & "'")

            If rows.Length > 0 Then
                ' The column value is converted to Integer on assignment, so a DBNull here raises
                ' an error that goes to ErrHandler.
                Zone_Alpha_Add = rows(0)("zone_alpha_num")
                bCustom = 0
            Else
                ' -1 is the Integer form of True. The return value is never assigned on this path,
                ' so the function yields its default of 0.
                bCustom = -1
                suffix_val = 3
            End If
        End If
        ' The possessive check is skipped for unknown words so that suffix 3 is kept.
        ' String.Contains compares ordinally, so a lowercase 's does not count: DOG's gives suffix
        ' 0.
        If suffix_val <> 3 Then
            If strWord.Contains("'S") Then
                suffix_val = 2
            End If
        End If

        'User defined errors must be handled here
        Exit Function

' Passes any lookup or conversion failure on to the caller unchanged.
ErrHandler:
        'Don't handle the error here, instead raise the current error to the
        'calling function for processing
        Err.Raise(Err.Number, Err.Source, Err.Description)
        'Raise an error to the calling function
    End Function

End Class
