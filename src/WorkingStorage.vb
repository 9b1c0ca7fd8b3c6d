Module WorkingStorage

  ''' <summary>
  ''' VariableName is a slot index from 0 to 500. Any other value throws IndexOutOfRangeException.
  ''' </summary>
  Public Sub StoreCharVal(ByVal VariableName As Integer, ByVal VariableVal As String)

    starter.dbHoldValues(VariableName) = VariableVal
  End Sub
  '------------------------------------------------------------
  Public Function GetCharVal(ByVal VariableName As Integer)

    ' In VB an empty string compares equal to Nothing, so both an unset slot and "" return "".
    If starter.dbHoldValues(VariableName) = Nothing Then
      Return ""
    Else
      ' Values come back trimmed, so slots cleared to " " read as "" here even though the array
      ' holds a space.
      Return starter.dbHoldValues(VariableName).Trim
    End If

  End Function
  '------------------------------------------------------------
  Public Sub StoreLongVal(ByVal VariableName As Integer, ByVal VariableVal As Integer)

    starter.dbLongValues(VariableName) = VariableVal
  End Sub
  '------------------------------------------------------------
  Public Function GetLongVal(ByVal VariableName As Integer)

    If starter.dbLongValues(VariableName) = 0 Then
      Return 0
    Else
      Return starter.dbLongValues(VariableName)
    End If

  End Function
  '------------------------------------------------------------
  Public Sub ClearAllVariables()

    WorkingStorage.StoreCharVal(5, "")             '*      Operator ID
    WorkingStorage.StoreCharVal(68, "")            '*      Ticket Not Paid amount from diesel account control.  cleared here.
    WorkingStorage.StoreCharVal(69, " ")           '*      ID of report user to access camera and notepad.  cleared here.
    WorkingStorage.StoreCharVal(7, "")             '*      Plate Number
    WorkingStorage.StoreCharVal(117, "")           '*      Plate type select on state menu
    WorkingStorage.StoreCharVal(9, "")             '*      Time from the clock
    WorkingStorage.StoreCharVal(10, "")            '*      Date from the clock
    WorkingStorage.StoreCharVal(115, "")           '*      Top of Time from the Clock
    WorkingStorage.StoreCharVal(116, "")           '*      Top of Date from the Clock
    WorkingStorage.StoreCharVal(11, "")            '*      Correct Time from R500 or  other source
    WorkingStorage.StoreCharVal(12, "")            'corrected date
    WorkingStorage.StoreCharVal(18, "")            'last name
    WorkingStorage.StoreCharVal(19, "")            'first name
    WorkingStorage.StoreCharVal(20, "")            'stub number
    WorkingStorage.StoreCharVal(21, "")            'unit number
    WorkingStorage.StoreCharVal(49, "")            'street address line
    WorkingStorage.StoreCharVal(50, "")            'city line
    WorkingStorage.StoreCharVal(51, "")            'state line
    WorkingStorage.StoreCharVal(52, "")            'zip line
    WorkingStorage.StoreCharVal(23, "")            'year of the vehicle
    WorkingStorage.StoreCharVal(24, "")            'description
    WorkingStorage.StoreCharVal(25, "")            'make of the vehicle
    WorkingStorage.StoreCharVal(120, "")           'meter number
    WorkingStorage.StoreCharVal(121, "")           'last seen
    WorkingStorage.StoreCharVal(122, "")           'perp moved
    WorkingStorage.StoreCharVal(166, "")           'violation of record
    WorkingStorage.StoreCharVal(167, "")           'date and time of last seen
    WorkingStorage.StoreCharVal(169, "")           'chalk time and date 1
    WorkingStorage.StoreCharVal(170, "")           'chalk time and date 2
    WorkingStorage.StoreCharVal(4, "")             'deft ID
    WorkingStorage.StoreCharVal(128, "")           'cross street 1
    WorkingStorage.StoreCharVal(129, "")           'cross street 2
    WorkingStorage.StoreCharVal(26, "")            'rate location or zone number
    WorkingStorage.StoreCharVal(27, "")            'Meter space or block number
    WorkingStorage.StoreCharVal(130, "")           'dallas metered rate desc
    WorkingStorage.StoreCharVal(64, "")            'select function field, valid entries are i tons ordinance voids
    WorkingStorage.StoreCharVal(65, "")            'forwards\backwards
    WorkingStorage.StoreCharVal(37, "")            'violation address
    WorkingStorage.StoreCharVal(85, "")            'selected ordinance
    WorkingStorage.StoreCharVal(86, "")            'selected section
    WorkingStorage.StoreCharVal(108, "")           'vin
    WorkingStorage.StoreCharVal(109, "")           'violation lot type
    WorkingStorage.StoreCharVal(13, "")            'license number
    WorkingStorage.StoreCharVal(14, "")            'mexican state
    WorkingStorage.StoreCharVal(28, "")            'direction M thru S line
    WorkingStorage.StoreCharVal(29, "")            'square N throu G line
    WorkingStorage.StoreCharVal(105, "")           'square letters
    WorkingStorage.StoreCharVal(106, "")           'square number
    WorkingStorage.StoreCharVal(30, "")            'Level line for SAT
    WorkingStorage.StoreCharVal(31, " ")           'resident funds flag on rate screen
    WorkingStorage.StoreCharVal(32, "")            'lot information line
    WorkingStorage.StoreCharVal(33, " ")           'officer letter for the vz notice page
    WorkingStorage.StoreCharVal(34, "")            'priority zone
    WorkingStorage.StoreCharVal(36, "")            'district beat replacement for blocknumber
    WorkingStorage.StoreCharVal(35, "")            'floor letter for the vz notice page
    WorkingStorage.StoreCharVal(63, "")            'plate state
    WorkingStorage.StoreCharVal(62, "")            'plate type longmen
    WorkingStorage.StoreCharVal(61, "")            'plate value
    WorkingStorage.StoreCharVal(60, "")            'corner lot indor\corner lot
    WorkingStorage.StoreCharVal(39, "")            'funds value for the priority zone notice
    WorkingStorage.StoreCharVal(40, " ")           'maximum time left for the priority zone notice
    WorkingStorage.StoreCharVal(41, " ")           'disabled placard status
    WorkingStorage.StoreCharVal(42, " ")           'phantom permit status
    WorkingStorage.StoreCharVal(131, " ")          'never expire for phantom permit
    WorkingStorage.StoreCharVal(132, " ")          'never again for phantom permit
    WorkingStorage.StoreCharVal(22, "")            'NJ sticker number
    WorkingStorage.StoreCharVal(53, "")            'erroneous ticket or warning page line
    WorkingStorage.StoreCharVal(54, "")            'erroneous ticket or warning page line
    WorkingStorage.StoreCharVal(55, "")            'erroneous ticket or warning page line
    WorkingStorage.StoreCharVal(56, "")            'erroneous ticket or warning page line
    WorkingStorage.StoreCharVal(57, "")            'erroneous ticket or warning page line
    WorkingStorage.StoreCharVal(58, "")            'erroneous ticket or warning page line
    WorkingStorage.StoreCharVal(100, "")           'comment
    WorkingStorage.StoreCharVal(101, "")           'comment
    WorkingStorage.StoreCharVal(134, "")           'beat number
    WorkingStorage.StoreCharVal(140, "")           'signature
    WorkingStorage.StoreCharVal(162, "")           'very last page to clear the bin and display number.
    WorkingStorage.StoreCharVal(163, "")           'assign print flag when reject button pressed.
    WorkingStorage.StoreCharVal(173, "")           'yes no honor cash button and clear comments when violation just selected.
    WorkingStorage.StoreCharVal(182, "")           'fixing the month retaining the same value
    WorkingStorage.StoreCharVal(184, "")           'also storing the officer initials for hbox date

    ' Long slot 1 is reset to 3, not 0.
    WorkingStorage.StoreLongVal(1, 3)

  End Sub

  ''' <summary>
  ''' A lighter reset. It clears the clock, location, comment and page-line slots but keeps operator
  ''' ID (5), plate (7), name and vehicle fields. Slot 40 is set to "" here but to " " in
  ''' ClearAllVariables; both read as "" through GetCharVal.
  ''' </summary>
  Public Sub ClearSomeVariables()

    WorkingStorage.StoreCharVal(9, "")            '*      Time from the clock
    WorkingStorage.StoreCharVal(10, "")           '*      Date from the clock
    WorkingStorage.StoreCharVal(115, "")          '*      Top of Time from the Clock
    WorkingStorage.StoreCharVal(116, "")          '*      Top of Date from the Clock
    WorkingStorage.StoreCharVal(11, "")           '*      Correct Time from R500 or  other source
    WorkingStorage.StoreCharVal(12, "")           'corrected date
    WorkingStorage.StoreCharVal(4, "")            'deft ID
    WorkingStorage.StoreCharVal(128, "")          'cross street 1
    WorkingStorage.StoreCharVal(129, "")          'cross street 2
    WorkingStorage.StoreCharVal(13, "")           'license number
    WorkingStorage.StoreCharVal(14, "")           'mexican state
    WorkingStorage.StoreCharVal(61, "")           'plate value
    WorkingStorage.StoreCharVal(60, "")           'corner lot indoor/corner lot
    WorkingStorage.StoreCharVal(132, " ")         'never again 
    WorkingStorage.StoreCharVal(53, "")           'erroneous ticket or warning page line
    WorkingStorage.StoreCharVal(54, "")           'erroneous ticket or warning page line
    WorkingStorage.StoreCharVal(55, "")           'erroneous ticket or warning page line
    WorkingStorage.StoreCharVal(56, "")           'erroneous ticket or warning page line
    WorkingStorage.StoreCharVal(57, "")           'erroneous ticket or warning page line
    WorkingStorage.StoreCharVal(58, "")           'erroneous ticket or warning page line
    WorkingStorage.StoreCharVal(100, "")          'comment
    WorkingStorage.StoreCharVal(101, "")          'comment
    WorkingStorage.StoreCharVal(134, "")          'beat number
    WorkingStorage.StoreCharVal(162, "")          'very last page to clear the bin and display number.
    WorkingStorage.StoreCharVal(37, "")           'violation address
    WorkingStorage.StoreCharVal(40, "")           'maximum time left for the priority zone notice
    WorkingStorage.StoreCharVal(39, "")           'funds value for the priority zone notice

  End Sub
  ''' <summary>
  ''' Clears slot 8, which ClearAllVariables leaves alone. Sets slot 31 to "" where
  ''' ClearAllVariables uses " ".
  ''' </summary>
  Public Sub ClearIOUVariables()

    WorkingStorage.StoreCharVal(7, "")            'plate information
    WorkingStorage.StoreCharVal(8, "")
    WorkingStorage.StoreCharVal(26, "")           'RateArea or zone
    WorkingStorage.StoreCharVal(27, "")           'Location Time Expire or block
    WorkingStorage.StoreCharVal(29, "")           'direction not used for IOU
    WorkingStorage.StoreCharVal(106, "")          'number not used for iou
    WorkingStorage.StoreCharVal(30, "")           'order letter number
    WorkingStorage.StoreCharVal(31, "")           'resident funds flag
    WorkingStorage.StoreCharVal(36, "")           'beat number
    WorkingStorage.StoreCharVal(40, "")           'maximum time left for the priority zone notice
    WorkingStorage.StoreCharVal(42, " ")          'permit status

  End Sub

End Module
