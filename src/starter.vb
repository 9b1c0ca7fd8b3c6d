' Holds state shared across the program's modules: the two SerialPort objects and the raw handle
' that SetSerial writes through, the open-retry counter, one variable per form, and holding arrays
' for values gathered before they are stored. A SerialPort must first be opened by OpenPortDynamic
' or OpenPortNew, because SetTheSerialBuffer sends nothing on a closed DordaliaPort.
Imports Microsoft.WindowsCE.Forms
Imports System.IO.Ports

Module starter
    Public WidCommPort As IntPtr

    ''' <summary>
    ''' Raw port handle used by SetTheSerialBuffer when the UseNewSerial setting is not "NEW"; a
    ''' value of 0 means there is no handle, and the write is skipped.
    ''' </summary>
    Public hCommPort As Long
    Public RecordPointer = 0
    ''' <summary>
    ''' Reconfigured on every OpenPortNew call (57600 baud, RTS handshake, 10-second timeouts), with
    ''' a port name chosen by phone model. SetTheSerialBuffer writes to it on the "NEW" path.
    ''' </summary>
    Public DordaliaPort As New SerialPort
    ''' <summary>
    ''' Opened by OpenPortDynamic at 9600 baud, 8 data bits, no parity and one stop bit on the port
    ''' name the caller passes; a port that is already open is closed first.
    ''' </summary>
    Public DynamicSerial As New SerialPort
    Public SerialPortDelay As Integer = 30
    Public TicketVoidFlag As Integer
    ''' <summary>
    ''' OpenPortDynamic and OpenPortNew increment this on each failed open. They retry while it
    ''' stays below 6 and return 1 once it reaches 6. Neither function resets it, so the count
    ''' carries over between calls.
    ''' </summary>
    Public PortRetries As Integer
    Public CurrentIpAddress As String = ""

    ''' <summary>
    ''' Each form variable holds Nothing until code assigns an instance to it.
    ''' </summary>
    Public F1 As Form1
    Public AddFeeForm As FAddFee
    Public Address1Form As FAddress1
    Public Address2Form As FAddress2
    Public AddrCityForm As FAddrCity
    Public AddrStateForm As FAddrState
    Public AddrZipForm As FAddrZip
    Public BadgeForm As FBadge
    Public BeatForm As FBeat
    Public BodyForm As FBody
    Public BootForm As FBoot
    Public BuildingForm As FBuilding
    Public CameraForm As FCamera
    Public CameraDLForm As FCameraDL
    Public CameraPlateForm As FCameraPlate
    Public ChalkForm As FChalk
    Public ChalkTimeForm As FChalkTime
    Public ColorForm As FColor
    Public CommentForm As FComment
    Public Comment1Form As FComment1
    Public Comment2Form As FComment2
    Public Comment3Form As FComment3
    Public CorrectCanadaDateForm As FCorrectCanadaDate
    Public CorrectDateForm As FCorrectDate
    Public CorrectTimeForm As fCorrectTime
    Public CountForm As FCount
    Public CourtForm As FCourtDate
    Public CrossStreetForm As FCrossStreet
    Public DallasNumberForm As FDallasNumber
    Public DeptForm As FDept
    Public DetailsForm As FDetails
    Public DirectionForm As FDirection
    Public DLPromptForm As FDLPrompt
    Public DriversLicForm As FDriversLic
    Public ExtdTypeForm As FExtdType
    Public FirstNameForm As FFirstName
    Public GetBootForm As FGetBoot
    Public HBoxMainForm As FHBoxMain
    Public HBoxDownloadForm As FHBoxDownload
    Public HBoxUploadForm As FHBoxUpload
    Public HonorCashForm As FHonorCash
    Public HBoxPhotosForm As FHBoxPhotos
    Public HonorLotForm As FHonorLot
    Public IPAddressForm As FIPAddress
    Public JallerioNumberForm As FJallerioNumber
    Public IOUPrintForm As FIOUPrint
    Public IOUUploadForm As FIOUUpload
    Public LAMTAPermitForm As FLAMTAPermit
    Public LanguageForm As FLanguage
    Public LastFourForm As FLastFour
    Public LastNameForm As FLastName
    Public LicColorForm As FLicColor
    Public LineCountForm As FLineCount
    Public MajorChangeForm As FMajorChange
    Public MakeForm As FMake
    Public MessagesForm As FMessages
    Public MeterForm As FMeter
    Public MultipleChalksForm As FMultipleChalksForm
    Public NewPlateTypeForm As FNewPlateType
    Public NextLastForm As FNextLast
    Public NumberForm As FNumber
    Public NYVinForm As FNYVin
    Public MonthForm As FMonth
    Public OfficerForm As FOfficer
    Public ParkByPhoneForm As FParkByPhone
    Public PasswordForm As FPassword
    Public PermitForm As FPermit
    Public PlateForm As FPlate
    Public PlateHistoryForm As FPlateHistory
    Public PlateTypeForm As FPlateType
    Public PrintForm As FPrintForm
    Public PrintPicsForm As FPrintPics
    Public PrinterOnForm As FPrinterOn
    Public RatesForm As FRates
    Public RefreshForm As FRefresh
    Public SelFuncForm As FSelFunc
    Public ShowTimeForm As FShowTime
    Public ShowDateForm As FShowDate
    Public SignatureForm As FSignature
    Public StateForm As FState
    Public StemForm As FStem
    Public StickerForm As FSticker
    Public StreetForm As FStreet
    Public StubNumberForm As FStubNumber
    Public SwipeDLForm As FSwipeDL
    Public TimeDayForm As FTimeDay
    Public TicketPromptForm As FTicketPrompt
    Public UnitNumberForm As FUnitNumber
    Public UploadNowForm As FUploadNow
    Public UserNameForm As FUserName
    Public VehicleHistoryForm As FVehicleHistory
    Public ViolateForm As FViolate
    Public VinForm As FVin
    Public VirtPermForm As FVirtPerm
    Public YearForm As FPlateYear

    Public dataString As String = ""

    'this is how we store temp values until we get all the values to store
    Public dbHoldValues(500) As String
    ''' <summary>
    ''' Both arrays have an upper bound of 500, so each holds 501 entries, indexed 0 to 500.
    ''' </summary>
    Public dbLongValues(500) As Integer
End Module
