' Defines the program's fixed codes as compile-time constants in a single module: a set of short
' uppercase menu code strings, followed by several separate families of integer identifiers. The
' integer families reuse the same low numbers, so 1 is CurrentPrintVal, TicketLayout,
' PlateKeyStroke and PrintCitationVal all at once. A value therefore means something only together
' with the family it came from. The largest family starts at PrintCitationVal and runs upward
' without repeats to 358, with one more block at 400 to 403. Nothing here holds state or needs any
' order of calls; each value is fixed at compile time in whatever code references it.
#Region " Store code "

''' <summary>
''' As a VB Module, every member is implicitly Shared, the module cannot be instantiated, and its
''' public constants can be used by name without a module prefix. Because Public Const values are
''' copied into referencing code when it compiles, changing a number here takes effect in another
''' assembly only after that assembly is rebuilt.
''' </summary>
Module defines
    ''' <summary>
    ''' Menu codes are uppercase strings of at most eight characters, and no two are equal.
    ''' "BACKLIGH" and "BLUETOOT" stop at exactly eight letters, so a new code should stay within
    ''' the same eight-character length that every existing one keeps.
    ''' </summary>
    Public Const BackLightMenu As String = "BACKLIGH"
    ''' <summary>
    ''' "COUNT" is a prefix of "COUNTD" on the next line, so telling these two menus apart takes a
    ''' whole-string comparison. A match on leading characters alone would treat "COUNTD" as
    ''' "COUNT".
    ''' </summary>
    Public Const CountOfTicketsMenu As String = "COUNT"
    Public Const CountDOfTicketsMenu As String = "COUNTD"
    ''' <summary>
    ''' "TIME" and "TIMEN" have the same prefix relationship as "COUNT" and "COUNTD". Any test that
    ''' only checks the first four characters cannot distinguish them.
    ''' </summary>
    Public Const TimeOfDayMenu As String = "TIME"
    Public Const TimeNOfDayMenu As String = "TIMEN"
    Public Const BootLookupMenu As String = "BOOT"
    Public Const OfficerDataMenu As String = "TCLANCY"
    Public Const ReprintMenu As String = "REPRINT"
    Public Const TicketIssuanceMenu As String = "TICKET"
    Public Const ChalkMenu As String = "CHALK"
    Public Const PermitLookupMenu As String = "PERMIT"
    Public Const EndOfDayMenu As String = "ENDDAY"
    Public Const VirtPermMenu As String = "VIRTPERM"
    Public Const MeterLogMenu As String = "METER"
    Public Const GuardMenu As String = "GUARD"
    Public Const PlatesMenu As String = "PLATES"
    Public Const BluetoothMenu As String = "BLUETOOT"
    Public Const HonorBoxMenu As String = "HONORBOX"
    Public Const AddressBookMenu As String = "ADDRESS"
    ''' <summary>
    ''' "PLATPERM" and "PERMPLAT" contain the same two four-letter halves in opposite order. A
    ''' transposed code therefore selects the other menu instead of failing to match anything.
    ''' </summary>
    Public Const PlatPermMenu As String = "PLATPERM"
    Public Const PermPlatMenu As String = "PERMPLAT"
    Public Const RemHonBoxMenu As String = "REMHONOR"
    Public Const RefreshMenu As String = "REFRESH"
    Public Const ParkByPhoneMenu As String = "PBPCHECK"
    Public Const DALVOLINPermitMenu As String = "LAMTAPER"
    Public Const VehicleHistoryMenu As String = "VHISTORY"
    Public Const VehiclePrintoutMenu As String = "PHISTORY"
    Public Const ParkingIOUMenu As String = "PARKIOU"
    Public Const ParkingIOUReprintMenu As String = "IOUPRINT"
    Public Const ValidLotLookupMenu As String = "VALIDLOT"

    ''' <summary>
    ''' This family numbers its entries 1 and then 3 through 16; no member takes 2. Its values
    ''' overlap those of the layout, keystroke and print/save families below. For example,
    ''' CurrentChaOrderVal (6) equals SaveStateVal (6), so a number should only be compared with
    ''' members of its own family.
    ''' </summary>
    Public Const CurrentPrintVal As Integer = 1
    Public Const CurrentTicOrderVal As Integer = 3
    Public Const CurrentOffOrderVal As Integer = 4
    Public Const CurrentSerialRefVal As Integer = 5
    Public Const CurrentChaOrderVal As Integer = 6
    Public Const CurrentMetOrderVal As Integer = 7
    Public Const CurrentHBoxOrderVal As Integer = 8
    Public Const NumberOfSpacesVal As Integer = 9
    Public Const BluetoothRefVal As Integer = 10
    Public Const CurrentRemBoxOrderVal As Integer = 11
    Public Const NumStartSpaceVal As Integer = 12
    Public Const CurrentRatesOrderVal As Integer = 13
    Public Const HBoxCurrentSpaceVal As Integer = 14
    Public Const NoTicketReasonSpaceVal As Integer = 15
    Public Const CurrentIOUOrderVal As Integer = 16

    ''' <summary>
    ''' These four layout values run from 1 to 4 with no gaps. They are an independent family and
    ''' share their numbers with the families around them.
    ''' </summary>
    Public Const TicketLayout As Integer = 1
    Public Const AttestationLayout As Integer = 2
    Public Const ReprintTicket As Integer = 3
    Public Const IOULayout As Integer = 4

    ''' <summary>
    ''' The keystroke family is contiguous from PlateKeyStroke (1) to SlotKeyStroke (36). A new
    ''' entry can take 37 without clashing inside this family, though 37 already means PrintMeterVal
    ''' in the print/save family.
    ''' </summary>
    Public Const PlateKeyStroke As Integer = 1
    Public Const VinKeyStroke As Integer = 2
    Public Const StateKeyStroke As Integer = 3
    Public Const YearKeyStroke As Integer = 4
    Public Const ViolateKeyStroke As Integer = 5
    Public Const CommentKeyStroke As Integer = 6
    Public Const MakeKeyStroke As Integer = 7
    Public Const BodyKeyStroke As Integer = 8
    Public Const NumberKeyStroke As Integer = 9
    Public Const DirectionKeyStroke As Integer = 10
    Public Const StreetKeyStroke As Integer = 11
    Public Const PasswordKeyStroke As Integer = 12
    Public Const ColorKeyStroke As Integer = 13
    Public Const MonthKeyStroke As Integer = 14
    Public Const MeterKeyStroke As Integer = 15
    Public Const ChalkKeyStroke As Integer = 16
    Public Const StickerKeyStroke As Integer = 17
    Public Const BeatKeyStroke As Integer = 18
    Public Const TypeKeyStroke As Integer = 19
    Public Const CourtKeyStroke As Integer = 20
    Public Const LastFourKeyStroke As Integer = 21
    Public Const PermitKeyStroke As Integer = 22
    Public Const MainKeyStroke As Integer = 23
    Public Const LotKeyStroke As Integer = 24
    Public Const SpaceKeyStroke As Integer = 25
    Public Const ProblemKeyStroke As Integer = 26
    Public Const ChalkTimeKeyStroke As Integer = 27
    Public Const CountKeyStroke As Integer = 28
    Public Const SignKeyStroke As Integer = 29
    Public Const TransportationKeyStroke As Integer = 30
    Public Const NextLastKeyStroke As Integer = 31
    Public Const ShowDateTimeKeyStroke As Integer = 32
    Public Const AttestationKeyStroke As Integer = 33
    Public Const BootKeyStroke As Integer = 34
    Public Const DallasMeterKeyStroke As Integer = 35
    Public Const SlotKeyStroke As Integer = 36

    ''' <summary>
    ''' From here down to IOUSwipeDLPromptVal, and again in the 400 block, every value is distinct
    ''' and the numbers only increase. A new member must use an unused number, not merely one that
    ''' is unused nearby. Print and Save entries for the same item usually sit on consecutive
    ''' numbers with Print first, for example PrintStateVal 5 and SaveStateVal 6. Some items have
    ''' only one of the two: SaveVinVal (4) has no Print partner here.
    ''' </summary>
    Public Const PrintCitationVal As Integer = 1
    Public Const PrintPlateVal As Integer = 2
    Public Const SavePlateVal As Integer = 3
    Public Const SaveVinVal As Integer = 4
    Public Const PrintStateVal As Integer = 5
    Public Const SaveStateVal As Integer = 6
    Public Const PrintYearVal As Integer = 7
    Public Const SaveYearVal As Integer = 8
    Public Const PrintMonthVal As Integer = 9
    Public Const SaveMonthVal As Integer = 10
    Public Const PrintChalkVal As Integer = 11
    Public Const SaveChalkVal As Integer = 12
    Public Const PrintStickerVal As Integer = 13
    Public Const SaveStickerVal As Integer = 14
    Public Const PrintCourtVal As Integer = 15
    Public Const SaveCourtVal As Integer = 16
    ''' <summary>
    ''' No constant in this family takes 17, because SaveCourtVal is 16 and this one jumps to 18.
    ''' </summary>
    Public Const SaveViolateVal As Integer = 18
    ''' <summary>
    ''' The three fine values are consecutive (19, 20, 21), but PrintFine4Val further down is 189,
    ''' not 22. The four fine values therefore do not form one contiguous run.
    ''' </summary>
    Public Const PrintFine1Val As Integer = 19
    Public Const PrintFine2Val As Integer = 20
    Public Const PrintFine3Val As Integer = 21
    Public Const SaveCommentVal As Integer = 22
    ''' <summary>
    ''' Like the fines, the three comment lines are consecutive (23 to 25). The related numbered
    ''' triples sit elsewhere: XXXComment at 135 to 137, PrivateComment at 141 to 143, and
    ''' PrintTimeRang at 120 to 122.
    ''' </summary>
    Public Const PrintComment1Val As Integer = 23
    Public Const PrintComment2Val As Integer = 24
    Public Const PrintComment3Val As Integer = 25
    Public Const PrintMakeVal As Integer = 26
    Public Const SaveMakeVal As Integer = 27
    Public Const PrintColorVal As Integer = 28
    Public Const SaveColorVal As Integer = 29
    Public Const PrintBodyVal As Integer = 30
    Public Const SaveBodyVal As Integer = 31
    Public Const PrintTypeVal As Integer = 32
    Public Const SaveTypeVal As Integer = 33
    Public Const PrintAddressVal As Integer = 34
    Public Const PrintNumberVal As Integer = 35
    Public Const SaveNumberVal As Integer = 36
    Public Const PrintMeterVal As Integer = 37
    Public Const PrintBeatVal As Integer = 38
    Public Const PrintDirectionVal As Integer = 39
    Public Const SaveDirectionVal As Integer = 40
    Public Const PrintStreetVal As Integer = 41
    Public Const SaveStreetVal As Integer = 42
    Public Const PrintDateVal As Integer = 43
    Public Const SaveDateVal As Integer = 44
    Public Const PrintTimeVal As Integer = 45
    Public Const SaveTimeVal As Integer = 46
    Public Const PrintOfficerVal As Integer = 47
    Public Const PrintBadgeVal As Integer = 48
    Public Const PrintOrdinanceVal As Integer = 49
    Public Const PrintViolCodeVal As Integer = 50
    Public Const PrintViolDesc1Val As Integer = 51
    Public Const PrintViolDesc2Val As Integer = 52
    Public Const PlateMonthFlagVal As Integer = 53
    Public Const MeterFlagVal As Integer = 54
    Public Const ChalkFlagVal As Integer = 55
    Public Const CommentFlagVal As Integer = 56
    Public Const StickerFlagVal As Integer = 57
    Public Const OverTimeFlagVal As Integer = 58
    Public Const FootBallFlagVal As Integer = 59
    Public Const PrintLastFourVal As Integer = 60
    Public Const SaveLastFourVal As Integer = 61
    Public Const PrintPermitVal As Integer = 62
    Public Const SavePermitVal As Integer = 63
    Public Const PrintLotVal As Integer = 64
    Public Const SaveLotVal As Integer = 65
    Public Const PrintSpaceVal As Integer = 66
    Public Const SaveSpaceVal As Integer = 67
    Public Const PrintProblemVal As Integer = 68
    Public Const SaveProblemVal As Integer = 69
    Public Const PrintTransportationVal As Integer = 70
    Public Const PrintLastCitationVal As Integer = 71
    Public Const PrintBootListPlateVal As Integer = 72
    Public Const PrintBootListReasonVal As Integer = 73
    Public Const PrintBootListStateVal As Integer = 74
    Public Const PrintBootListTypeVal As Integer = 75
    Public Const HittDateVal As Integer = 76
    Public Const HittTimeVal As Integer = 77
    Public Const CheckTimeVal As Integer = 78
    Public Const MenuCodeVal As Integer = 79
    Public Const MenuDescriptionVal As Integer = 80
    Public Const MenuProgramVal As Integer = 81
    Public Const MenuReturnVal As Integer = 82
    Public Const MustDoSetupVal As Integer = 83
    Public Const NextCitationVal As Integer = 84
    Public Const PrintDallasMeterVal As Integer = 85
    Public Const SaveDallasMeterVal As Integer = 86
    Public Const DebugOneVal As Integer = 87
    Public Const DebugTwoVal As Integer = 88
    Public Const DebugThreeVal As Integer = 89
    ''' <summary>
    ''' The eight street direction saves run from 90 to 97 in the order N, S, E, W, NW, NE, SW, SE,
    ''' not in compass order. So 94 is NW and 95 is NE, and an offset from 90 gives the position in
    ''' this list, not a bearing.
    ''' </summary>
    Public Const SaveStreetNVal As Integer = 90
    Public Const SaveStreetSVal As Integer = 91
    Public Const SaveStreetEVal As Integer = 92
    Public Const SaveStreetWVal As Integer = 93
    Public Const SaveStreetNWVal As Integer = 94
    Public Const SaveStreetNEVal As Integer = 95
    Public Const SaveStreetSWVal As Integer = 96
    Public Const SaveStreetSEVal As Integer = 97
    Public Const SaveGeoCodeVal As Integer = 98
    Public Const DefaultYearVal As Integer = 99
    Public Const BeginTimeFlagVal As Integer = 100
    Public Const EndTimeFlagVal As Integer = 101
    Public Const PreviousPrintVal As Integer = 102
    Public Const NextPrintVal As Integer = 103
    Public Const SecondTicketVal As Integer = 104
    Public Const PrintColorTwoVal As Integer = 105
    Public Const SaveColorTwoVal As Integer = 106
    Public Const DefaultChalkVal As Integer = 107
    Public Const PrintMelberenMeterVal As Integer = 108
    Public Const SaveMelberenMeterVal As Integer = 109
    Public Const ChalkTimeVal As Integer = 110
    Public Const SaveShiftStartVal As Integer = 111
    Public Const ReturnFormVal As Integer = 112
    Public Const TLogTimeVal As Integer = 113
    Public Const TLogDateVal As Integer = 114
    Public Const PrintDayVal As Integer = 115
    Public Const SaveDayVal As Integer = 116
    Public Const PrintVehicleYearVal As Integer = 117
    Public Const SaveVehicleYearVal As Integer = 118
    Public Const SaveTimeRangVal As Integer = 119
    ''' <summary>
    ''' PrintTimeRang1Val to PrintTimeRang3Val (120 to 122) directly follow their single save entry,
    ''' SaveTimeRangVal (119).
    ''' </summary>
    Public Const PrintTimeRang1Val As Integer = 120
    Public Const PrintTimeRang2Val As Integer = 121
    Public Const PrintTimeRang3Val As Integer = 122
    Public Const PrintDaysEffectVal As Integer = 123
    Public Const PrintComputilVal As Integer = 124
    Public Const DOWVal As Integer = 125
    Public Const PrintExpiredRegVal As Integer = 126
    Public Const PlateCheckDigitVal As Integer = 127
    Public Const PrintNYVinVal As Integer = 128
    Public Const SaveNYVinVal As Integer = 129
    Public Const PrintModelVal As Integer = 130
    Public Const PrintCrossStreetVal As Integer = 131
    Public Const SaveCrossStreetVal As Integer = 132
    Public Const PlateTempMessageVal As Integer = 133
    Public Const OnBootListVal As Integer = 134
    ''' <summary>
    ''' XXXComment1Val to XXXComment3Val take 135 to 137. PrintPCommentVal and SavePCommentVal (138,
    ''' 139) then sit between them and the PrivateComment triple at 141 to 143.
    ''' </summary>
    Public Const XXXComment1Val As Integer = 135
    Public Const XXXComment2Val As Integer = 136
    Public Const XXXComment3Val As Integer = 137
    Public Const PrintPCommentVal As Integer = 138
    Public Const SavePCommentVal As Integer = 139
    Public Const SaveScanRegVal As Integer = 140
    Public Const PrivateComment1Val As Integer = 141
    Public Const PrivateComment2Val As Integer = 142
    Public Const PrivateComment3Val As Integer = 143
    Public Const PrintHBoxLotVal As Integer = 144
    Public Const HBoxActiveVal As Integer = 145
    Public Const PrintPrefixVal As Integer = 146
    Public Const SaveHBoxCodeVal As Integer = 147
    Public Const SaveHBoxLotVal As Integer = 148
    Public Const SaveHBoxSpacesVal As Integer = 149
    Public Const SaveHBoxDayAmtVal As Integer = 150
    Public Const SaveHBoxHourAmtVal As Integer = 151
    Public Const SaveHBoxHalfAmtVal As Integer = 152
    Public Const SaveHBoxResrvAmtVal As Integer = 153
    Public Const SaveHBoxEBirdAmtVal As Integer = 154
    Public Const SaveHBoxEBirdTimeVal As Integer = 155
    Public Const HBoxFlowVal As Integer = 156
    Public Const CurrentPassTimeVal As Integer = 157
    Public Const PrintFeeVal As Integer = 158
    Public Const SaveFeeVal As Integer = 159
    Public Const PrintCourtTimeVal As Integer = 160
    Public Const HBoxReasonVal As Integer = 161
    Public Const SaveStemVal As Integer = 162
    Public Const PrintMiniTowVal As Integer = 163
    Public Const PrintTypeXrefVal As Integer = 164
    Public Const PrintAmPmTimeVal As Integer = 165
    Public Const PrintNote1Val As Integer = 166
    Public Const PrintNote2Val As Integer = 167
    Public Const PrintCollegeCodeVal As Integer = 168
    Public Const PrintBoundVal As Integer = 169
    Public Const PrintSideVal As Integer = 170
    Public Const PrintDateCanadaVal As Integer = 171
    Public Const PrintDecalVal As Integer = 172
    Public Const PrintCurrentDueVal As Integer = 173
    Public Const PrintDeptVal As Integer = 174
    Public Const SaveDeptVal As Integer = 175
    Public Const PrintCustomDateVal As Integer = 176
    Public Const SaveCustomDateVal As Integer = 177
    Public Const PrintCustomTimeVal As Integer = 178
    Public Const SaveCustomTimeVal As Integer = 179
    Public Const PrintThirdStreetVal As Integer = 180
    Public Const SaveThirdStreetVal As Integer = 181
    Public Const SaveShowSpaceVal As Integer = 182
    Public Const PrintOvertimeVal As Integer = 183
    Public Const IxraRex010Val As Integer = 184
    Public Const EvnorenVBootVal As Integer = 185
    Public Const VirtPermBeginTimeVal As Integer = 186
    Public Const VirtPermEndTimeVal As Integer = 187
    Public Const VirtPermDOWVal As Integer = 188
    Public Const PrintFine4Val As Integer = 189
    Public Const PrintExtdTypeVal As Integer = 190
    Public Const SaveExtdTypeVal As Integer = 191
    Public Const PrintLicColorVal As Integer = 192
    Public Const SaveLicColorVal As Integer = 193
    Public Const EditHonorBoxVal As Integer = 194
    Public Const EditRemHonBoxVal As Integer = 195
    ''' <summary>
    ''' The five HBox filler values are consecutive, from 196 to 200.
    ''' </summary>
    Public Const SaveHBoxFiller1Val As Integer = 196
    Public Const SaveHBoxFiller2Val As Integer = 197
    Public Const SaveHBoxFiller3Val As Integer = 198
    Public Const SaveHBoxFiller4Val As Integer = 199
    Public Const SaveHBoxFiller5Val As Integer = 200
    ''' <summary>
    ''' The honor-box duration entries run from 201 to 216 in rising length, but the minute steps
    ''' between them are uneven (20, 30, 40, 60, 80, 90, 100). After 100 minutes come whole hours
    ''' from 2 to 9, then Daily at 216, so the offset from 201 does not scale with time.
    ''' </summary>
    Public Const SaveHBox20MinVal As Integer = 201
    Public Const SaveHBox30MinVal As Integer = 202
    Public Const SaveHBox40MinVal As Integer = 203
    Public Const SaveHBox60MinVal As Integer = 204
    Public Const SaveHBox80MinVal As Integer = 205
    Public Const SaveHBox90MinVal As Integer = 206
    Public Const SaveHBox100MinVal As Integer = 207
    Public Const SaveHBox2HoursVal As Integer = 208
    Public Const SaveHBox3HoursVal As Integer = 209
    Public Const SaveHBox4HoursVal As Integer = 210
    Public Const SaveHBox5HoursVal As Integer = 211
    Public Const SaveHBox6HoursVal As Integer = 212
    Public Const SaveHBox7HoursVal As Integer = 213
    Public Const SaveHBox8HoursVal As Integer = 214
    Public Const SaveHBox9HoursVal As Integer = 215
    Public Const SaveHBoxDailyVal As Integer = 216
    Public Const SaveHBoxLotShortVal As Integer = 217
    ''' <summary>
    ''' StampDateVal, PrintTimeStartVal and SaveTimeStartVal close this run at 220. No member takes
    ''' 221 to 224, and numbering resumes at 225 with ClientName.
    ''' </summary>
    Public Const StampDateVal As Integer = 218
    Public Const PrintTimeStartVal As Integer = 219
    Public Const SaveTimeStartVal As Integer = 220

    ''' <summary>
    ''' Most names in this block drop the Val suffix, but they continue the same number space as the
    ''' Print/Save entries above, from 225 to 297. Their values cannot be reused by a new Print or
    ''' Save member.
    ''' </summary>
    Public Const ClientName As Integer = 225
    Public Const DefaultState As Integer = 226
    Public Const FillerStuff As Integer = 227
    Public Const TicketMessage As Integer = 228
    Public Const StreetSort As Integer = 229
    Public Const AllowSecondTicket As Integer = 230
    Public Const YearMonthTogether As Integer = 231
    Public Const MakeSort As Integer = 232
    Public Const BodySort As Integer = 233
    Public Const RememberChalk As Integer = 234
    Public Const ExpandXMeter As Integer = 235
    Public Const LineCountFlag As Integer = 236
    Public Const StrictDirectionFlag As Integer = 237
    Public Const ChalkData As Integer = 238
    Public Const SecretPassword As Integer = 239
    Public Const ExpiredRegistration As Integer = 240
    Public Const UseNYType As Integer = 241
    Public Const RetainXComment As Integer = 242
    Public Const SignatureSpacing As Integer = 243
    ''' <summary>
    ''' UseVBoot is 244 and NotOnVBoot is 245. OnVBootLevel1 to OnVBootLevel4 follow at 246 to 249,
    ''' and then NormalVBoot takes 250. Level n equals 245 + n only for n from 1 to 4, since
    ''' OnVBootLevel5 is 273, not 250.
    ''' </summary>
    Public Const UseVBoot As Integer = 244
    Public Const NotOnVBoot As Integer = 245
    Public Const OnVBootLevel1 As Integer = 246
    Public Const OnVBootLevel2 As Integer = 247
    Public Const OnVBootLevel3 As Integer = 248
    Public Const OnVBootLevel4 As Integer = 249
    Public Const NormalVBoot As Integer = 250
    Public Const ActiveBluetooth As Integer = 251
    Public Const LanguageType As Integer = 252
    Public Const SpecialMeterFlag As Integer = 253
    Public Const MonthFlagRequired As Integer = 254
    Public Const MeterLastPrompt As Integer = 255
    Public Const RequireMemoryCard As Integer = 256
    ''' <summary>
    ''' HonorFileNameVal (257) and RemHonFileNameVal (270) are separated by twelve unrelated
    ''' entries. The same is true of HonorMultiDays (258) and RemHonMultiDays (271), so the two sets
    ''' are not laid out in parallel.
    ''' </summary>
    Public Const HonorFileNameVal As Integer = 257
    Public Const HonorMultiDays As Integer = 258
    Public Const DefaultDailyRate As Integer = 259
    Public Const PrintAmPmFlag As Integer = 260
    Public Const HittAndCheckFlag As Integer = 261
    Public Const CustomCitationPrefix As Integer = 262
    Public Const SpecialComment As Integer = 263
    Public Const AlphabetCitation As Integer = 264
    Public Const VerifyData As Integer = 265
    Public Const CanadaDateFlag As Integer = 266
    Public Const ForceBrightControl As Integer = 267
    Public Const BluetoothPrinter As Integer = 268
    Public Const MultipleBootOccurance As Integer = 269
    Public Const RemHonFileNameVal As Integer = 270
    Public Const RemHonMultiDays As Integer = 271
    Public Const HBoxEnterRate As Integer = 272
    ''' <summary>
    ''' OnVBootLevel5 to OnVBootLevel9 continue the level series at 273 to 277. Any lookup by level
    ''' number has to treat levels 1 to 4 and 5 to 9 as two separate ranges.
    ''' </summary>
    Public Const OnVBootLevel5 As Integer = 273
    Public Const OnVBootLevel6 As Integer = 274
    Public Const OnVBootLevel7 As Integer = 275
    Public Const OnVBootLevel8 As Integer = 276
    Public Const OnVBootLevel9 As Integer = 277
    Public Const NoFeeFlag As Integer = 278
    Public Const HBoxMeterVal As Integer = 279
    Public Const UploadPrompt As Integer = 280
    ''' <summary>
    ''' UploadIPAddress is just the integer 281. Likewise, AlternateIPAddress, SendVitalsIP1 and
    ''' SendVitalsIP2 are only identifiers in this family; none of these constants holds an address
    ''' itself.
    ''' </summary>
    Public Const UploadIPAddress As Integer = 281
    Public Const PrintUnitNumber As Integer = 282
    Public Const ReprintCitationVal As Integer = 283
    Public Const SaveDriversLicVal As Integer = 284
    Public Const SaveFirstNameVal As Integer = 285
    Public Const SaveLastNameVal As Integer = 286
    Public Const SaveAddress1Val As Integer = 287
    Public Const SaveAddress2Val As Integer = 288
    Public Const SaveAddrCityVal As Integer = 289
    Public Const SaveAddrStateVal As Integer = 290
    Public Const SaveAddrZipVal As Integer = 291
    Public Const AlternateIPAddress As Integer = 292
    Public Const SendVitalsIP1 As Integer = 293
    Public Const SendVitalsIP2 As Integer = 294
    Public Const DordaliaWebSiteIP As Integer = 295
    Public Const UseNewSerial As Integer = 296
    Public Const PrintTicketAtTheEnd As Integer = 297
    ''' <summary>
    ''' After 298 to 300, which no member takes, the honor-box amount entries run from 301 to 315.
    ''' Their list has no 30-minute or 60-minute entry. As a result, the gap from a duration to its
    ''' amount is not constant: 20Min is 201 against 301 (+100), 40Min is 203 against 302 (+99), and
    ''' 2Hours is 208 against 306 (+98).
    ''' </summary>
    Public Const SaveHBox20MinAmtVal As Integer = 301
    Public Const SaveHBox40MinAmtVal As Integer = 302
    Public Const SaveHBox80MinAmtVal As Integer = 303
    Public Const SaveHBox90MinAmtVal As Integer = 304
    Public Const SaveHBox100MinAmtVal As Integer = 305
    Public Const SaveHBox2HoursAmtVal As Integer = 306
    Public Const SaveHBox3HoursAmtVal As Integer = 307
    Public Const SaveHBox4HoursAmtVal As Integer = 308
    Public Const SaveHBox5HoursAmtVal As Integer = 309
    Public Const SaveHBox6HoursAmtVal As Integer = 310
    Public Const SaveHBox7HoursAmtVal As Integer = 311
    Public Const SaveHBox8HoursAmtVal As Integer = 312
    Public Const SaveHBox9HoursAmtVal As Integer = 313
    ''' <summary>
    ''' Two misc amounts at 314 and 315 end the amount series, and four shortcut values follow at
    ''' 316 to 319.
    ''' </summary>
    Public Const SaveHBoxMiscAmtVal As Integer = 314
    Public Const SaveHBoxMisc2AmtVal As Integer = 315
    Public Const SaveHBoxShortCut1Val As Integer = 316
    Public Const SaveHBoxShortCut2Val As Integer = 317
    Public Const SaveHBoxShortCut3Val As Integer = 318
    Public Const SaveHBoxShortCut4Val As Integer = 319
    ''' <summary>
    ''' The chalk save entries take 320 to 326 in the order plate, state, stem, street, direction,
    ''' meter, number.
    ''' </summary>
    Public Const SaveChalkPlateVal As Integer = 320
    Public Const SaveChalkStateVal As Integer = 321
    Public Const SaveChalkStemVal As Integer = 322
    Public Const SaveChalkStreetVal As Integer = 323
    Public Const SaveChalkDirectionVal As Integer = 324
    Public Const SaveChalkMeterVal As Integer = 325
    Public Const SaveChalkNumberVal As Integer = 326
    Public Const PrintLongViolationVal As Integer = 327
    Public Const UploadCitationsNowVal As Integer = 328
    Public Const PictureCitationDotsVal As Integer = 329
    Public Const WirelessHonorboxVal As Integer = 330
    Public Const RemoteUsernameVal As Integer = 331
    ''' <summary>
    ''' RemotePasswordVal (332), like SecretPassword (239) above, is an integer identifier in this
    ''' family and does not hold any password text.
    ''' </summary>
    Public Const RemotePasswordVal As Integer = 332
    Public Const PhoneNumberVal As Integer = 333
    Public Const VersionNumberVal As Integer = 334
    Public Const CourtFormMessage As Integer = 335
    Public Const CourtDueDays As Integer = 336
    Public Const TakeHBoxPhoto As Integer = 337
    Public Const SerialDelay1 As Integer = 338
    Public Const SerialDelay2 As Integer = 339
    Public Const SerialDelay3 As Integer = 340
    Public Const HideKeyboardVal As Integer = 341
    Public Const CommentLastPrompt As Integer = 342
    Public Const PhoneModelVal As Integer = 343
    Public Const PreviousDirectCodeVal As Integer = 344
    Public Const PreviousTypeCodeVal As Integer = 345
    Public Const MonthlyPermitClientVal As Integer = 346
    Public Const PinPointVal As Integer = 347
    Public Const PreviousExtdTypeCodeVal As Integer = 348
    Public Const PreviousLicColorCodeVal As Integer = 349
    Public Const AutoMakeVal As Integer = 350
    Public Const AutoBodyVal As Integer = 351
    Public Const AutoColorVal As Integer = 352
    ''' <summary>
    ''' The parking IOU entries sit at 353 to 358, with PairedPrinterNameVal between them at 356.
    ''' IOUSwipeDLPromptVal (358) is the highest value before the 400 block.
    ''' </summary>
    Public Const OnlyParkingIOUVal As Integer = 353
    Public Const IOUViolationCodeVal As Integer = 354
    Public Const IOUReadStringVal As Integer = 355
    Public Const PairedPrinterNameVal As Integer = 356
    Public Const IOUReprintCopiesVal As Integer = 357
    Public Const IOUSwipeDLPromptVal As Integer = 358

    ''' <summary>
    ''' No member takes 359 to 399. These four message entries continue the same non-repeating
    ''' number space at 400 to 403, so they cannot collide with any Print, Save or setting value
    ''' above.
    ''' </summary>
    Public Const StreetNumberMessage As Integer = 400
    Public Const MeterNumberMessage As Integer = 401
    Public Const BeatMessage As Integer = 402
    Public Const AddFeeMessage As Integer = 403

End Module

#End Region
