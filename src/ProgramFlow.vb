' Drives the program's screen-by-screen flow. Each routine reads a stored position counter, moves
' it, reads the form name at that record of an order file under \dordalia, and shows the matching
' form. The IOU, setup, ticket and chalking flows each keep their own counter and order file, so a
' caller moves a flow forward by calling its routine again once the current form is done. In the
' IOU, setup and ticket flows, a record that matches no case is skipped by calling the same
' routine again. The rates flow counts down through sixteen flag-gated rate slots before the
' building screen, and AllowDirection gates the direction screens on street-direction flags.
Imports System.IO

''' <summary>
''' State lives outside this module. Each routine reads and writes its position through GetLongVal
''' and StoreLongVal, so the forms that call back in see the position the last call left behind.
''' </summary>
Module ProgramFlow
    'Function go to the next IOU form in file IOUORDER.A
    Sub GetNextIOUForm()
        ' Walks IOUorder.a one record per call. The stored IOU position goes up by one, and that
        ' record names the next form. Example: a stored position of 3 reads record 4 and leaves 4
        ' stored for the next call.
        Dim rec As Object = 0
        Dim data As String = ""

        rec = GetLongVal(CurrentIOUOrderVal) + 1
        ' The new position is saved before the file check, so the position advances even when the
        ' order file is missing.
        StoreLongVal(CurrentIOUOrderVal, rec)

        ' When the order file is missing, the call shows a message, shows no form and returns.
        If SearchData.DoesFileExist("\dordalia\IOUorder.a") = False Then
            MsgBox("IOUORDER.A File Missing!")
            Exit Sub
        End If

        ' The record text is trimmed before matching, so padding around a form name still matches
        ' its case.
        data = GetRecordNumberNoLength("\dordalia\IOUorder.a", rec)

        Select Case data.Trim
            ' An ERROR record ends this step with a message. The position has already moved, so
            ' the next call reads the record after it.
            Case Is = "ERROR"
                MsgBox("I don't know where to go")
            Case Is = "AddFeeForm"
                ' Clearing the reference first means the Is Nothing check always passes, so each
                ' visit builds and shows a new instance instead of reusing an earlier one. The
                ' other cases in this module follow the same pattern.
                AddFeeForm = Nothing
                If AddFeeForm Is Nothing Then
                    AddFeeForm = New FAddFee
                    AddFeeForm.Show()
                End If
                ' The on-screen keyboard is raised after the form is shown, both here and in the
                ' PlateForm case below.
                SIPToggle.ShowKeyboard()
            Case Is = "CameraDLForm"
                CameraDLForm = Nothing
                If CameraDLForm Is Nothing Then
                    CameraDLForm = New FCameraDL
                    CameraDLForm.Show()
                End If
            Case Is = "CameraPlateForm"
                CameraPlateForm = Nothing
                If CameraPlateForm Is Nothing Then
                    CameraPlateForm = New FCameraPlate
                    CameraPlateForm.Show()
                End If
            Case Is = "DLPromptForm"
                DLPromptForm = Nothing
                If DLPromptForm Is Nothing Then
                    DLPromptForm = New FDLPrompt
                    DLPromptForm.Show()
                End If
            Case Is = "IOUPrintForm"
                IOUPrintForm = Nothing
                If IOUPrintForm Is Nothing Then
                    IOUPrintForm = New FIOUPrint
                    IOUPrintForm.Show()
                End If
            Case Is = "IOUUploadForm"
                IOUUploadForm = Nothing
                If IOUUploadForm Is Nothing Then
                    IOUUploadForm = New FIOUUpload
                    IOUUploadForm.Show()
                End If
            Case Is = "MainForm"
                ' The MainForm record in the IOU order maps to the function-selection form
                ' FSelFunc.
                SelFuncForm = Nothing
                If SelFuncForm Is Nothing Then
                    SelFuncForm = New FSelFunc
                    SelFuncForm.Show()
                End If
            Case Is = "PlateForm"
                PlateForm = Nothing
                If PlateForm Is Nothing Then
                    PlateForm = New FPlate
                    PlateForm.Show()
                End If

                SIPToggle.ShowKeyboard()
            Case Is = "SignatureForm"
                SignatureForm = Nothing
                If SignatureForm Is Nothing Then
                    SignatureForm = New FSignature
                    SignatureForm.Show()
                End If
            Case Is = "StateForm"
                StateForm = Nothing
                If StateForm Is Nothing Then
                    StateForm = New FState
                    StateForm.Show()
                End If
            Case Is = "StubNumberForm"
                StubNumberForm = Nothing
                If StubNumberForm Is Nothing Then
                    StubNumberForm = New FStubNumber
                    StubNumberForm.Show()
                End If
            Case Is = "SwipeDLForm"
                SwipeDLForm = Nothing
                If SwipeDLForm Is Nothing Then
                    SwipeDLForm = New FSwipeDL
                    SwipeDLForm.Show()
                End If
            Case Is = "ViolateForm"
                ViolateForm = Nothing
                If ViolateForm Is Nothing Then
                    ViolateForm = New FViolate
                    ViolateForm.Show()
                End If
            Case Else
                ' Any other record, blank included, is skipped by calling again, which advances
                ' the position and reads the next record. A run of unknown records recurses once
                ' per record.
                GetNextIOUForm()
        End Select
    End Sub

    'Function go to the next setup form in file OFFORDER.A
    Sub GetNextSetupForm()
        ' Same walk as the IOU flow, but over offorder.a with its own position counter, so the
        ' setup flow and the IOU flow do not move each other's place.
        Dim rec As Object = 0
        Dim data As String = ""

        rec = GetLongVal(CurrentOffOrderVal) + 1
        ' Stored before the file check, as in the IOU flow, so a missing file still advances the
        ' setup position.
        StoreLongVal(CurrentOffOrderVal, rec)

        If SearchData.DoesFileExist("\dordalia\offorder.a") = False Then
            MsgBox("OFFORDER.A File Missing!")
            Exit Sub
        End If

        data = GetRecordNumberNoLength("\dordalia\offorder.a", rec)

        Select Case data.Trim
            Case Is = "ERROR"
                MsgBox("I don't know where to go")
            Case Is = "CourtForm"
                CourtForm = Nothing
                If CourtForm Is Nothing Then
                    CourtForm = New FCourtDate
                    CourtForm.Show()
                End If
            Case Is = "ShowTimeForm"
                ShowTimeForm = Nothing
                If ShowTimeForm Is Nothing Then
                    ShowTimeForm = New FShowTime
                    ShowTimeForm.Show()
                End If
            Case Is = "ShowDateForm"
                ShowDateForm = Nothing
                If ShowDateForm Is Nothing Then
                    ShowDateForm = New FShowDate
                    ShowDateForm.Show()
                End If
            Case Is = "NextLastForm"
                NextLastForm = Nothing
                If NextLastForm Is Nothing Then
                    NextLastForm = New FNextLast
                    NextLastForm.Show()
                End If
            Case Is = "LanguageForm"
                LanguageForm = Nothing
                If LanguageForm Is Nothing Then
                    LanguageForm = New FLanguage
                    LanguageForm.Show()
                End If
            Case Is = "BadgeForm"
                BadgeForm = Nothing
                If BadgeForm Is Nothing Then
                    BadgeForm = New FBadge
                    BadgeForm.Show()
                End If
            Case Is = "BeatForm"
            Case Is = "DeptForm"
                DeptForm = Nothing
                If DeptForm Is Nothing Then
                    DeptForm = New FDept
                    DeptForm.Show()
                End If
            Case Is = "GetBootForm"
                GetBootForm = Nothing
                If GetBootForm Is Nothing Then
                    GetBootForm = New FGetBoot
                    GetBootForm.Show()
                End If
            Case Is = "YearForm"
                YearForm = Nothing
                If YearForm Is Nothing Then
                    YearForm = New FPlateYear
                    YearForm.Show()
                End If
            Case Is = "IPAddressForm"
                IPAddressForm = Nothing
                If IPAddressForm Is Nothing Then
                    IPAddressForm = New FIPAddress
                    IPAddressForm.Show()
                End If
            Case Is = "UserNameForm"
                UserNameForm = Nothing
                If UserNameForm Is Nothing Then
                    UserNameForm = New FUserName
                    UserNameForm.Show()
                End If
            Case Is = "CourtForm"
            Case Is = "CrossStreetForm"
            Case Is = "EmailForm"
            Case Is = "MainForm"
                ' Reaching MainForm in the setup order first records the setup date through
                ' MustDoSetup. Only then does it choose between the messages screen and the
                ' function menu.
                MustDoSetup.WriteMustDoSetupDate()
                ' A message file for all officers, or one named after the trimmed slot 48, makes
                ' the messages screen come before the main menu. Example: slot 48 holding 12 looks
                ' for \dordalia\12.A. Both File.Exists calls always run, because Or does not
                ' short-circuit.
                If File.Exists("\dordalia\ALL.A") Or File.Exists("\dordalia\" & Trim(GetCharVal(PrintBadgeVal)) + ".A") Then
                    MessagesForm = Nothing
                    If MessagesForm Is Nothing Then
                        MessagesForm = New FMessages
                        MessagesForm.Show()
                    End If
                Else
                    ' With neither message file present, setup goes straight to the function menu.
                    SelFuncForm = Nothing
                    If SelFuncForm Is Nothing Then
                        SelFuncForm = New FSelFunc
                        SelFuncForm.Show()
                    End If
                End If
            Case Is = "OfficerForm"
                OfficerForm = Nothing
                If OfficerForm Is Nothing Then
                    OfficerForm = New FOfficer
                    OfficerForm.Show()
                End If
            Case Is = "ShiftStartForm"
            Case Is = "SignForm"
            Case Is = "TLogForm"
                ' A TLogForm record opens the same FGetBoot form as the GetBootForm record above.
                GetBootForm = Nothing
                If GetBootForm Is Nothing Then
                    GetBootForm = New FGetBoot
                    GetBootForm.Show()
                End If
            Case Else
                ' Unknown setup records are skipped the same way as in the IOU flow, one recursive
                ' call per record.
                GetNextSetupForm()
        End Select
    End Sub

    'Go to the next form in file TICORDER.A
    Sub GetNextForm(ByVal NextForm As String)
        ' Handles the ticket flow over ticorder.a. With an empty argument it reads the record
        ' after the stored position. With a form name it jumps to the first of records 1 to 25
        ' whose trimmed text equals that name, and makes that record the stored position.
        Dim rec As Object = 0
        Dim data As String = ""
        ' Loop index for the name search. It is also pushed past the bound to leave the loop
        ' early.
        Dim t As Integer = 0

        rec = GetLongVal(CurrentTicOrderVal) + 1
        ' This increment stands for the empty-argument path and the no-match path. A successful
        ' name search below overwrites it with the matched record number.
        StoreLongVal(CurrentTicOrderVal, rec)

        ' When this check fails, the ticket position has already been stored, even if a form name
        ' was requested.
        If SearchData.DoesFileExist("\dordalia\ticorder.a") = False Then
            MsgBox("TICORDER.A File Missing!")
            Exit Sub
        End If

        'If next form is specify then go to that
        If NextForm = "" Then
            data = GetRecordNumberNoLength("\dordalia\ticorder.a", rec)
        Else
            ' Only the first 25 records are searched. If none matches, data is left holding record
            ' 25 and the incremented position stays stored, so the steps below act on record 25.
            For t = 1 To 25
                data = GetRecordNumberNoLength("\dordalia\ticorder.a", t)
                'If current form is same as next form then get out of loop
                If NextForm.Trim = data.Trim Then
                    ' Example: asking for StreetForm when it is record 7 stores 7, so the next
                    ' GetNextForm("") reads record 8.
                    StoreLongVal(CurrentTicOrderVal, t)
                    ' Setting t to 26 ends the loop after this pass: Next moves it to 27, which
                    ' fails the bound, and data keeps the matched record.
                    t = 26
                End If
            Next
        End If


        'Check if TSKIP FLAG IS SET.  IF SO, skip this form since it's for loop purposes only
        If data.Trim.StartsWith("*") And GetCharVal(PrintTicketAtTheEnd) <> "YES" Then
            ' A star record is not a screen. It is stored as the next print item, the playout.a
            ' layout is printed through PrintALittleBit, and the same record then becomes the
            ' previous print item. When the print-at-end value is YES, a star record reaches the
            ' Select instead, matches no case, and is skipped without printing.
            StoreCharVal(NextPrintVal, data.Trim)
            PrintALittleBit("\dordalia\playout.a")
            StoreCharVal(PreviousPrintVal, data.Trim)
            ' *END stops the chain here. Any other star record moves on to the next record, so
            ' consecutive star records all print within one call.
            If data.Trim <> "*END" Then
                GetNextForm("")
            End If
        Else
            'go to the form
            Select Case data.Trim
                Case Is = "ERROR"
                    MsgBox("I don't know where to go")
                ' Records that name a screen show it and stop. The flow continues only when that
                ' form calls back into this routine.
                Case Is = "PlateForm"
                    PlateForm = Nothing
                    If PlateForm Is Nothing Then
                        PlateForm = New FPlate
                        PlateForm.Show()
                    End If
                Case Is = "PerformBarCode"
                Case Is = "Perform1stHalfBarCode"
                Case Is = "Perform2ndHalfBarCode"
                Case Is = "PerformFeedBack"
                Case Is = "AddFeeForm"
                    AddFeeForm = Nothing
                    If AddFeeForm Is Nothing Then
                        AddFeeForm = New FAddFee
                        AddFeeForm.Show()
                    End If
                Case Is = "BeatForm"
                    BeatForm = Nothing
                    If BeatForm Is Nothing Then
                        BeatForm = New FBeat
                        BeatForm.Show()
                    End If
                Case Is = "BoundForm"
                Case Is = "SideForm"
                Case Is = "CameraForm"
                    CameraForm = Nothing
                    If CameraForm Is Nothing Then
                        CameraForm = New FCamera
                        CameraForm.Show()
                    End If
                Case Is = "ChalkForm"
                    ChalkForm = Nothing
                    If ChalkForm Is Nothing Then
                        ChalkForm = New FChalk
                        ChalkForm.Show()
                    End If
                Case Is = "CollegeCodeForm"
                Case Is = "DallasNumberForm"
                    DallasNumberForm = Nothing
                    If DallasNumberForm Is Nothing Then
                        DallasNumberForm = New FDallasNumber
                        DallasNumberForm.Show()
                    End If
                Case Is = "CommentForm"
                    ' The comment screen is shown only when slot 56 is exactly 1; otherwise the
                    ' flow goes on with the next record.
                    If GetCharVal(CommentFlagVal) = "1" Then
                        CommentForm = Nothing
                        If CommentForm Is Nothing Then
                            CommentForm = New FComment
                            CommentForm.Show()
                        End If
                    Else
                        GetNextForm("")
                    End If
                Case Is = "CustomDateForm"
                Case Is = "CustomTimeForm"
                Case Is = "CrossStreetForm"
                    CrossStreetForm = Nothing
                    If CrossStreetForm Is Nothing Then
                        CrossStreetForm = New FCrossStreet
                        CrossStreetForm.Show()
                    End If
                Case Is = "DisplaySpaceForm"
                Case Is = "ThirdStreetForm"
                Case Is = "DecalForm"
                Case Is = "DriversLicForm"
                    DriversLicForm = Nothing
                    If DriversLicForm Is Nothing Then
                        DriversLicForm = New FDriversLic
                        DriversLicForm.Show()
                    End If
                Case Is = "FirstNameForm"
                    FirstNameForm = Nothing
                    If FirstNameForm Is Nothing Then
                        FirstNameForm = New FFirstName
                        FirstNameForm.Show()
                    End If
                Case Is = "LastNameForm"
                    LastNameForm = Nothing
                    If LastNameForm Is Nothing Then
                        LastNameForm = New FLastName
                        LastNameForm.Show()
                    End If
                Case Is = "Address1Form"
                    Address1Form = Nothing
                    If Address1Form Is Nothing Then
                        Address1Form = New FAddress1
                        Address1Form.Show()
                    End If
                Case Is = "Address2Form"
                    Address2Form = Nothing
                    If Address2Form Is Nothing Then
                        Address2Form = New FAddress2
                        Address2Form.Show()
                    End If
                Case Is = "AddrCityForm"
                    AddrCityForm = Nothing
                    If AddrCityForm Is Nothing Then
                        AddrCityForm = New FAddrCity
                        AddrCityForm.Show()
                    End If
                Case Is = "AddrStateForm"
                    AddrStateForm = Nothing
                    If AddrStateForm Is Nothing Then
                        AddrStateForm = New FAddrState
                        AddrStateForm.Show()
                    End If
                Case Is = "AddrZipForm"
                    AddrZipForm = Nothing
                    If AddrZipForm Is Nothing Then
                        AddrZipForm = New FAddrZip
                        AddrZipForm.Show()
                    End If
                Case Is = "ExpiredRegForm"
                Case Is = "LastFourForm"
                    LastFourForm = Nothing
                    If LastFourForm Is Nothing Then
                        LastFourForm = New FLastFour
                        LastFourForm.Show()
                    End If
                Case Is = "ViolateForm"
                    ViolateForm = Nothing
                    If ViolateForm Is Nothing Then
                        ViolateForm = New FViolate
                        ViolateForm.Show()
                    End If
                Case Is = "MakeForm"
                    MakeForm = Nothing
                    If MakeForm Is Nothing Then
                        MakeForm = New FMake
                        MakeForm.Show()
                    End If
                Case Is = "MeterForm"
                    MeterForm = Nothing
                    If MeterForm Is Nothing Then
                        MeterForm = New FMeter
                        MeterForm.Show()
                    End If
                Case Is = "MiniTowForm"
                Case Is = "ModelForm"
                Case Is = "MonthForm"
                    MonthForm = Nothing
                    If MonthForm Is Nothing Then
                        MonthForm = New FMonth
                        MonthForm.Show()
                    End If
                Case Is = "NewTypeForm"
                    ' Record names and form variables differ here: NewTypeForm opens
                    ' FNewPlateType, and TypeForm further down opens FPlateType.
                    NewPlateTypeForm = Nothing
                    If NewPlateTypeForm Is Nothing Then
                        NewPlateTypeForm = New FNewPlateType
                        NewPlateTypeForm.Show()
                    End If
                Case Is = "NYMDYForm"
                Case Is = "NYVinForm"
                    NYVinForm = Nothing
                    If NYVinForm Is Nothing Then
                        NYVinForm = New FNYVin
                        NYVinForm.Show()
                    End If
                Case Is = "NYPlateForm"
                Case Is = "OvertimeForm"
                Case Is = "PrivateCommentForm"
                Case Is = "StateForm"
                Case Is = "StemForm"
                    StemForm = Nothing
                    If StemForm Is Nothing Then
                        StemForm = New FStem
                        StemForm.Show()
                    End If
                Case Is = "TypeForm"
                    PlateTypeForm = Nothing
                    If PlateTypeForm Is Nothing Then
                        PlateTypeForm = New FPlateType
                        PlateTypeForm.Show()
                    End If
                Case Is = "BodyForm"
                    BodyForm = Nothing
                    If BodyForm Is Nothing Then
                        BodyForm = New FBody
                        BodyForm.Show()
                    End If
                Case Is = "NumberForm"
                    ' Two listed client names get FJallerioNumber in place of FNumber. Both
                    ' comparisons run because Or does not short-circuit.
                    If GetCharVal(ClientName) = "STEAMBOAT" Or GetCharVal(ClientName) = "RICHMOND" Then
                        JallerioNumberForm = Nothing
                        If JallerioNumberForm Is Nothing Then
                            JallerioNumberForm = New FJallerioNumber
                            JallerioNumberForm.Show()
                        End If
                    Else
                        NumberForm = Nothing
                        If NumberForm Is Nothing Then
                            NumberForm = New FNumber
                            NumberForm.Show()
                        End If
                    End If
                Case Is = "StreetForm"
                    StreetForm = Nothing
                    If StreetForm Is Nothing Then
                        StreetForm = New FStreet
                        StreetForm.Show()
                    End If
                Case Is = "PrintForm"
                    ' With CA as the default state, only the three listed clients get the print
                    ' screen, and other CA clients are routed to FLastFour. Any other default
                    ' state goes straight to the print screen.
                    If GetCharVal(DefaultState) = "CA" Then
                        If GetCharVal(ClientName) = "PCSCALIF" Or GetCharVal(ClientName) = "SANTACRUZ" Or GetCharVal(ClientName) = "REGPS" Then
                            PrintForm = Nothing
                            If PrintForm Is Nothing Then
                                PrintForm = New FPrintForm
                                PrintForm.Show()
                            End If
                        Else
                            LastFourForm = Nothing
                            If LastFourForm Is Nothing Then
                                LastFourForm = New FLastFour
                                LastFourForm.Show()
                            End If
                        End If
                    Else
                        PrintForm = Nothing
                        If PrintForm Is Nothing Then
                            PrintForm = New FPrintForm
                            PrintForm.Show()
                        End If
                    End If
                Case Is = "PerformCheckPermit"
                    Dim Querystring As String = ""
                    Dim MatchNumber As Integer = 0

                    ' The permit lookup key is a bar, an X and the saved permit. Example: permit
                    ' 4412 gives |X4412.
                    Querystring = "|X" + GetCharVal(SavePermitVal)
                    MatchNumber = GetBootList(Querystring, 1, 1)
                    ' Only a result of exactly 1 opens the details screen. Zero or any other count
                    ' moves on to the next ticket record.
                    If MatchNumber = 1 Then
                        DetailsForm = Nothing
                        If DetailsForm Is Nothing Then
                            DetailsForm = New FDetails
                            DetailsForm.Show()
                        End If
                    Else
                        GetNextForm("")
                    End If
                Case Is = "PerformCheckBoot"
                    Dim Querystring As String = ""
                    Dim MatchNumber As Integer = 0

                    ' The boot lookup key is a bar followed by the saved state and plate with no
                    ' separator. Example: state TX and plate ABC123 give |TXABC123.
                    Querystring = "|" + GetCharVal(SaveStateVal) + GetCharVal(SavePlateVal)
                    MatchNumber = GetBootList(Querystring, 1, 1)
                    If MatchNumber = 1 Then
                        DetailsForm = Nothing
                        If DetailsForm Is Nothing Then
                            DetailsForm = New FDetails
                            DetailsForm.Show()
                        End If
                    Else
                        ' On anything but a single match, SaveChecFile runs before the flow moves
                        ' on. The permit check above does not do this.
                        SaveChecFile()
                        GetNextForm("")
                    End If
                Case Is = "YearForm"
                    YearForm = Nothing
                    If YearForm Is Nothing Then
                        YearForm = New FPlateYear
                        YearForm.Show()
                    End If
                Case Is = "ColorForm"
                    ColorForm = Nothing
                    If ColorForm Is Nothing Then
                        ColorForm = New FColor
                        ColorForm.Show()
                    End If
                Case Is = "PermitForm"
                    PermitForm = Nothing
                    If PermitForm Is Nothing Then
                        PermitForm = New FPermit
                        PermitForm.Show()
                    End If
                Case Is = "DirectionForm"
                    ' The direction screen appears only when AllowDirection finds at least one
                    ' street-direction flag set to Y. Otherwise the record is skipped like an
                    ' unknown one.
                    If AllowDirection() = True Then
                        DirectionForm = Nothing
                        If DirectionForm Is Nothing Then
                            DirectionForm = New FDirection
                            DirectionForm.Show()
                        End If
                    Else
                        GetNextForm("")
                    End If
                Case Is = "VehicleYearForm"
                Case Is = "VerifyDataForm"
                Case Is = "VerifyPrintForm"
                Case Is = "TimeRangForm"
                Case Is = "LicColorForm"
                    LicColorForm = Nothing
                    If LicColorForm Is Nothing Then
                        LicColorForm = New FLicColor
                        LicColorForm.Show()
                    End If
                Case Is = "ExtdTypeForm"
                    ExtdTypeForm = Nothing
                    If ExtdTypeForm Is Nothing Then
                        ExtdTypeForm = New FExtdType
                        ExtdTypeForm.Show()
                    End If
                Case Else
                    ' Unknown ticket records, and star records reached while print-at-end is YES,
                    ' are skipped here by reading the next record.
                    GetNextForm("")
            End Select
        End If

    End Sub

    'Function go to the next chalking form in file CHAORDER.A
    Sub GetNextChalkingForm()
        ' Walks chaorder.a for the chalking flow, using its own counter in the same way as the
        ' other order files.
        Dim rec As Object = 0
        Dim data As String = ""

        rec = GetLongVal(CurrentChaOrderVal) + 1
        'If this is the 1st time into chalking loop, then clear some fields
        If rec = 1 Then
            StoreCharVal(SaveChalkPlateVal, "")
            StoreCharVal(SaveChalkStreetVal, "")
            StoreCharVal(SaveChalkDirectionVal, "")
            StoreCharVal(SaveChalkMeterVal, "")
            StoreCharVal(SaveChalkStateVal, "")
            StoreCharVal(SaveChalkStemVal, "")
            StoreCharVal(SaveChalkNumberVal, "")
        End If
        ' The counter is stored after the clearing and before the file check, so a missing file
        ' still consumes the position.
        StoreLongVal(CurrentChaOrderVal, rec)

        If SearchData.DoesFileExist("\dordalia\chaorder.a") = False Then
            MsgBox("CHAORDER.A File Missing!")
            Exit Sub
        End If

        data = GetRecordNumberNoLength("\dordalia\chaorder.a", rec)

        ' A record matching none of these cases shows no form and makes no further call.
        Select Case data.Trim
            Case Is = "ERROR"
                MsgBox("I don't know where to go")
            Case Is = "StateForm"
                StateForm = Nothing
                If StateForm Is Nothing Then
                    StateForm = New FState
                    StateForm.Show()
                End If
            Case Is = "PlateForm"
                PlateForm = Nothing
                If PlateForm Is Nothing Then
                    PlateForm = New FPlate
                    PlateForm.Show()
                End If
            Case Is = "StemForm"
                StemForm = Nothing
                If StemForm Is Nothing Then
                    StemForm = New FStem
                    StemForm.Show()
                End If
            Case Is = "StreetForm"
                StreetForm = Nothing
                If StreetForm Is Nothing Then
                    StreetForm = New FStreet
                    StreetForm.Show()
                End If
            Case Is = "DirectionForm"
                If AllowDirection() = True Then
                    DirectionForm = Nothing
                    If DirectionForm Is Nothing Then
                        DirectionForm = New FDirection
                        DirectionForm.Show()
                    End If
                Else
                    ' Skipping the direction screen here stays inside the chalking flow by
                    ' advancing the chalking counter, not the ticket counter.
                    GetNextChalkingForm()
                End If
            Case Is = "MeterForm"
                MeterForm = Nothing
                If MeterForm Is Nothing Then
                    MeterForm = New FMeter
                    MeterForm.Show()
                End If
            Case Is = "MultipleChalksForm"
                MultipleChalksForm = Nothing
                If MultipleChalksForm Is Nothing Then
                    MultipleChalksForm = New FMultipleChalksForm
                    MultipleChalksForm.Show()
                End If
            Case Is = "NumberForm"
                NumberForm = Nothing
                If NumberForm Is Nothing Then
                    NumberForm = New FNumber
                    NumberForm.Show()
                End If
            Case Is = "ChalkTimeForm"
                ChalkTimeForm = Nothing
                If ChalkTimeForm Is Nothing Then
                    ChalkTimeForm = New FChalkTime
                    ChalkTimeForm.Show()
                End If
            Case Is = "PerformCheckBoot"
                Dim Querystring As String = ""
                Dim MatchNumber As Integer = 0

                ' Same boot key as the ticket flow, state then plate behind a bar. On anything but
                ' a single match, the chalking flow continues instead of the ticket flow.
                Querystring = "|" + GetCharVal(SaveStateVal) + GetCharVal(SavePlateVal)
                MatchNumber = GetBootList(Querystring, 1, 1)
                If MatchNumber = 1 Then
                    DetailsForm = Nothing
                    If DetailsForm Is Nothing Then
                        DetailsForm = New FDetails
                        DetailsForm.Show()
                    End If
                Else
                    SaveChecFile()
                    GetNextChalkingForm()
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Counts down through sixteen rate slots, one per call. The stored rates position is
    ''' decremented, and that slot's box flag decides whether FRates is shown or the slot is
    ''' skipped. Slots run from 16 (daily) down to 1 (20 minutes), and any result outside 1 to 16
    ''' shows FBuilding. Example: stored 17 with only the 8-hour and 30-minute flags set shows
    ''' FRates at 14, then at 2 on the next call, then FBuilding on the call after that.
    ''' </summary>
    Sub GetNextRatesForm()
        Dim rec As Integer = 17
        rec = GetLongVal(CurrentRatesOrderVal)
        rec = rec - 1
        ' The decremented value is stored before the check, so a skipped slot is consumed and the
        ' recursive call tests the slot below it.
        StoreLongVal(CurrentRatesOrderVal, rec)

        Select Case rec
            Case 16
                ' Only the exact text 1 counts as a set box. A blank or any other value skips the
                ' slot.
                If GetCharVal(SaveHBoxDailyVal) = "1" Then
                    RatesForm = Nothing
                    If RatesForm Is Nothing Then
                        RatesForm = New FRates
                        RatesForm.Show()
                    End If
                Else
                    GetNextRatesForm()
                End If
            Case 15
                If GetCharVal(SaveHBox9HoursVal) = "1" Then
                    RatesForm = Nothing
                    If RatesForm Is Nothing Then
                        RatesForm = New FRates
                        RatesForm.Show()
                    End If
                Else
                    GetNextRatesForm()
                End If
            Case 14
                If GetCharVal(SaveHBox8HoursVal) = "1" Then
                    RatesForm = Nothing
                    If RatesForm Is Nothing Then
                        RatesForm = New FRates
                        RatesForm.Show()
                    End If
                Else
                    GetNextRatesForm()
                End If
            Case 13
                If GetCharVal(SaveHBox7HoursVal) = "1" Then
                    RatesForm = Nothing
                    If RatesForm Is Nothing Then
                        RatesForm = New FRates
                        RatesForm.Show()
                    End If
                Else
                    GetNextRatesForm()
                End If
            Case 12
                If GetCharVal(SaveHBox6HoursVal) = "1" Then
                    RatesForm = Nothing
                    If RatesForm Is Nothing Then
                        RatesForm = New FRates
                        RatesForm.Show()
                    End If
                Else
                    GetNextRatesForm()
                End If
            Case 11
                If GetCharVal(SaveHBox5HoursVal) = "1" Then
                    RatesForm = Nothing
                    If RatesForm Is Nothing Then
                        RatesForm = New FRates
                        RatesForm.Show()
                    End If
                Else
                    GetNextRatesForm()
                End If
            Case 10
                If GetCharVal(SaveHBox4HoursVal) = "1" Then
                    RatesForm = Nothing
                    If RatesForm Is Nothing Then
                        RatesForm = New FRates
                        RatesForm.Show()
                    End If
                Else
                    GetNextRatesForm()
                End If
            Case 9
                If GetCharVal(SaveHBox3HoursVal) = "1" Then
                    RatesForm = Nothing
                    If RatesForm Is Nothing Then
                        RatesForm = New FRates
                        RatesForm.Show()
                    End If
                Else
                    GetNextRatesForm()
                End If
            Case 8
                If GetCharVal(SaveHBox2HoursVal) = "1" Then
                    RatesForm = Nothing
                    If RatesForm Is Nothing Then
                        RatesForm = New FRates
                        RatesForm.Show()
                    End If
                Else
                    GetNextRatesForm()
                End If
            Case 7
                If GetCharVal(SaveHBox100MinVal) = "1" Then
                    RatesForm = Nothing
                    If RatesForm Is Nothing Then
                        RatesForm = New FRates
                        RatesForm.Show()
                    End If
                Else
                    GetNextRatesForm()
                End If
            Case 6
                If GetCharVal(SaveHBox90MinVal) = "1" Then
                    RatesForm = Nothing
                    If RatesForm Is Nothing Then
                        RatesForm = New FRates
                        RatesForm.Show()
                    End If
                Else
                    GetNextRatesForm()
                End If
            Case 5
                If GetCharVal(SaveHBox80MinVal) = "1" Then
                    RatesForm = Nothing
                    If RatesForm Is Nothing Then
                        RatesForm = New FRates
                        RatesForm.Show()
                    End If
                Else
                    GetNextRatesForm()
                End If
            Case 4
                If GetCharVal(SaveHBox60MinVal) = "1" Then
                    RatesForm = Nothing
                    If RatesForm Is Nothing Then
                        RatesForm = New FRates
                        RatesForm.Show()
                    End If
                Else
                    GetNextRatesForm()
                End If
            Case 3
                If GetCharVal(SaveHBox40MinVal) = "1" Then
                    RatesForm = Nothing
                    If RatesForm Is Nothing Then
                        RatesForm = New FRates
                        RatesForm.Show()
                    End If
                Else
                    GetNextRatesForm()
                End If
            Case 2
                If GetCharVal(SaveHBox30MinVal) = "1" Then
                    RatesForm = Nothing
                    If RatesForm Is Nothing Then
                        RatesForm = New FRates
                        RatesForm.Show()
                    End If
                Else
                    GetNextRatesForm()
                End If
            Case 1
                If GetCharVal(SaveHBox20MinVal) = "1" Then
                    RatesForm = Nothing
                    If RatesForm Is Nothing Then
                        RatesForm = New FRates
                        RatesForm.Show()
                    End If
                Else
                    GetNextRatesForm()
                End If
            Case Else
                ' Reached when the position falls to 0 or below, or when it started above 17.
                ' Example: stored 20 becomes 19 and lands here at once. Each further call
                ' decrements again, so repeated calls past the end keep landing here.
                BuildingForm = Nothing
                If BuildingForm Is Nothing Then
                    BuildingForm = New FBuilding
                    BuildingForm.Show()
                End If

        End Select

    End Sub

    'this function checks if Directional flags are on, then we allow directional on seasonal forms.
    Function AllowDirection()
        ' Checks the eight compass flags in order, N, S, E, W and then the four diagonals, and
        ' returns True at the first one that equals Y exactly. Lowercase y or blank counts as
        ' unset. The function has no declared return type, so it returns Object, and its callers
        ' compare the result with True.
        If GetCharVal(SaveStreetNVal) = "Y" Then Return True
        If GetCharVal(SaveStreetSVal) = "Y" Then Return True
        If GetCharVal(SaveStreetEVal) = "Y" Then Return True
        If GetCharVal(SaveStreetWVal) = "Y" Then Return True
        If GetCharVal(SaveStreetNWVal) = "Y" Then Return True
        If GetCharVal(SaveStreetNEVal) = "Y" Then Return True
        If GetCharVal(SaveStreetSWVal) = "Y" Then Return True
        If GetCharVal(SaveStreetSEVal) = "Y" Then Return True

        ' Reached only when none of the eight flags is Y, so the caller skips the direction
        ' screen.
        Return False
    End Function
End Module
