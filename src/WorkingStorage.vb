''' <summary>
''' Keeps a shared store of string and integer slots in starter.dbHoldValues and
''' starter.dbLongValues, indexed by integer slot constants. Callers write with StoreCharVal or
''' StoreLongVal and read back with GetCharVal or GetLongVal. GetCharVal turns an unset or empty
''' string slot into "" and trims the others. The three Clear routines reset overlapping groups of
''' slots: ClearAllVariables covers the widest set and also writes CurrentPrintVal, while the other
''' two cover narrower groups. None of them reads a slot, so the order of writes inside each one
''' does not matter unless two constants share an index.
''' </summary>
Module WorkingStorage

  ''' <summary>
  ''' VariableName is a slot index from 0 to 500. Any other value throws IndexOutOfRangeException.
  ''' </summary>
  Public Sub StoreCharVal(ByVal VariableName As Integer, ByVal VariableVal As String)

    ' There is no check on the value: whatever is passed, Nothing included, goes straight into the
    ' shared array. Every later GetCharVal on that index sees it.
    starter.dbHoldValues(VariableName) = VariableVal
  End Sub
  '------------------------------------------------------------
  Public Function GetCharVal(ByVal VariableName As Integer)

    ' In VB an empty string compares equal to Nothing, so both an unset slot and "" return "".
    If starter.dbHoldValues(VariableName) = Nothing Then
      ' Both paths hand back a String boxed as Object, because the function declares no return
      ' type. For example, a slot holding "  AB " is not Nothing, so it reads back as "AB".
      Return ""
    Else
      ' Values come back trimmed, so slots cleared to " " read as "" here even though the array
      ' holds a space.
      Return starter.dbHoldValues(VariableName).Trim
    End If

  End Function
  '------------------------------------------------------------
  Public Sub StoreLongVal(ByVal VariableName As Integer, ByVal VariableVal As Integer)

    ' The parameter is Integer, so a larger numeric argument must convert to Integer at the call.
    ' It overflows there before this assignment runs.
    starter.dbLongValues(VariableName) = VariableVal
  End Sub
  '------------------------------------------------------------
  Public Function GetLongVal(ByVal VariableName As Integer)

    ' A slot equal to 0 yields the literal 0, and any other value is returned as stored. Either
    ' way the result is typed Object, because no return type is declared.
    If starter.dbLongValues(VariableName) = 0 Then
      Return 0
    Else
      Return starter.dbLongValues(VariableName)
    End If

  End Function
  '------------------------------------------------------------
  Public Sub ClearAllVariables()

    ' Most slots get "", but SaveProblemVal, SaveBodyVal, SaveTypeVal, SaveDirectionVal and both
    ' street and cross-street pairs get a single space. Code that reads dbHoldValues directly sees
    ' that space.
    WorkingStorage.StoreCharVal(PrintStateVal, "")
    WorkingStorage.StoreCharVal(PrintProblemVal, "")
    WorkingStorage.StoreCharVal(SaveProblemVal, " ")
    WorkingStorage.StoreCharVal(PrintYearVal, "")
    WorkingStorage.StoreCharVal(PrintVehicleYearVal, "")
    WorkingStorage.StoreCharVal(PrintMonthVal, "")
    WorkingStorage.StoreCharVal(SaveMonthVal, "")
    WorkingStorage.StoreCharVal(PrintDayVal, "")
    WorkingStorage.StoreCharVal(SaveDayVal, "")
    WorkingStorage.StoreCharVal(PrintChalkVal, "")
    WorkingStorage.StoreCharVal(SaveChalkVal, "")
    WorkingStorage.StoreCharVal(SaveViolateVal, "")
    WorkingStorage.StoreCharVal(PrintFine1Val, "")
    WorkingStorage.StoreCharVal(PrintFine2Val, "")
    WorkingStorage.StoreCharVal(PrintFine3Val, "")
    WorkingStorage.StoreCharVal(PrintOrdinanceVal, "")
    WorkingStorage.StoreCharVal(PrintViolCodeVal, "")
    WorkingStorage.StoreCharVal(PrintViolDesc1Val, "")
    WorkingStorage.StoreCharVal(PrintViolDesc2Val, "")
    WorkingStorage.StoreCharVal(PrintComment1Val, "")
    WorkingStorage.StoreCharVal(PrintComment2Val, "")
    WorkingStorage.StoreCharVal(PrintComment3Val, "")
    WorkingStorage.StoreCharVal(PrintTimeRang1Val, "")
    WorkingStorage.StoreCharVal(PrintTimeRang2Val, "")
    WorkingStorage.StoreCharVal(PrintTimeRang3Val, "")
    WorkingStorage.StoreCharVal(PrintNote1Val, "")
    WorkingStorage.StoreCharVal(PrintNote2Val, "")
    WorkingStorage.StoreCharVal(PrintBoundVal, "")
    WorkingStorage.StoreCharVal(PrintSideVal, "")
    ' The VIN, make, lot, meter, sticker and color slots are cleared in Print and Save pairs. The
    ' one exception is PrintModelVal, which has no Save partner in this list.
    WorkingStorage.StoreCharVal(SaveVinVal, "")
    WorkingStorage.StoreCharVal(PrintNYVinVal, "")
    WorkingStorage.StoreCharVal(SaveNYVinVal, "")
    WorkingStorage.StoreCharVal(PrintMakeVal, "")
    WorkingStorage.StoreCharVal(SaveMakeVal, "")
    WorkingStorage.StoreCharVal(PrintModelVal, "")
    WorkingStorage.StoreCharVal(PrintLotVal, "")
    WorkingStorage.StoreCharVal(SaveLotVal, "")
    WorkingStorage.StoreCharVal(PrintMeterVal, "")
    WorkingStorage.StoreCharVal(PrintDallasMeterVal, "")
    WorkingStorage.StoreCharVal(SaveDallasMeterVal, "")
    WorkingStorage.StoreCharVal(PrintMelberenMeterVal, "")
    WorkingStorage.StoreCharVal(SaveMelberenMeterVal, "")
    WorkingStorage.StoreCharVal(PrintStickerVal, "")
    WorkingStorage.StoreCharVal(SaveStickerVal, "")
    WorkingStorage.StoreCharVal(PrintColorVal, "")
    WorkingStorage.StoreCharVal(SaveColorVal, "")
    WorkingStorage.StoreCharVal(PrintColorTwoVal, "")
    WorkingStorage.StoreCharVal(SaveColorTwoVal, "")
    WorkingStorage.StoreCharVal(PrintBodyVal, "")
    WorkingStorage.StoreCharVal(SaveBodyVal, " ")
    WorkingStorage.StoreCharVal(PrintTypeVal, "")
    WorkingStorage.StoreCharVal(SaveTypeVal, " ")
    WorkingStorage.StoreCharVal(PrintAddressVal, "")
    WorkingStorage.StoreCharVal(SaveNumberVal, "")
    WorkingStorage.StoreCharVal(PrintNumberVal, "")
    WorkingStorage.StoreCharVal(SavePermitVal, "")
    WorkingStorage.StoreCharVal(PrintPermitVal, "")
    WorkingStorage.StoreCharVal(SaveLastFourVal, "")
    WorkingStorage.StoreCharVal(PrintLastFourVal, "")
    WorkingStorage.StoreCharVal(PrintDirectionVal, "")
    WorkingStorage.StoreCharVal(SaveDirectionVal, " ")
    WorkingStorage.StoreCharVal(PrintStreetVal, " ")
    WorkingStorage.StoreCharVal(SaveStreetVal, " ")
    WorkingStorage.StoreCharVal(PrintCrossStreetVal, " ")
    WorkingStorage.StoreCharVal(SaveCrossStreetVal, " ")
    WorkingStorage.StoreCharVal(SaveCommentVal, "")
    ' After a full reset every flag slot below reads back as "" through GetCharVal.
    WorkingStorage.StoreCharVal(PlateMonthFlagVal, "")
    WorkingStorage.StoreCharVal(MeterFlagVal, "")
    WorkingStorage.StoreCharVal(ChalkFlagVal, "")
    WorkingStorage.StoreCharVal(CommentFlagVal, "")
    WorkingStorage.StoreCharVal(StickerFlagVal, "")
    WorkingStorage.StoreCharVal(OverTimeFlagVal, "")
    WorkingStorage.StoreCharVal(BeginTimeFlagVal, "")
    WorkingStorage.StoreCharVal(EndTimeFlagVal, "")
    WorkingStorage.StoreCharVal(OnBootListVal, "")
    ' SaveScanRegVal, PrintMiniTowVal, PrintCurrentDueVal and SaveShowSpaceVal are cleared only by
    ' this routine, not by the other two.
    WorkingStorage.StoreCharVal(SaveScanRegVal, "")
    WorkingStorage.StoreCharVal(SaveStemVal, "")
    WorkingStorage.StoreCharVal(PrintMiniTowVal, "")
    WorkingStorage.StoreCharVal(PrintCurrentDueVal, "")
    WorkingStorage.StoreCharVal(SaveShowSpaceVal, "")
    WorkingStorage.StoreCharVal(IxraRex010Val, "")

    ' Long slot 1 is reset to 3, not 0.
    WorkingStorage.StoreLongVal(CurrentPrintVal, 3)

  End Sub

  ''' <summary>
  ''' A lighter reset. It clears the month, day, chalk, sticker, flag, meter and direction slots but
  ''' keeps the state (5), year (7), violation and fine slots. Slot 40 is set to "" here but to " " in
  ''' ClearAllVariables; both read as "" through GetCharVal.
  ''' </summary>
  Public Sub ClearSomeVariables()

    ' This routine never writes dbLongValues, so CurrentPrintVal keeps its value. It also leaves
    ' both street slots, PrintCrossStreetVal, the make, color and address slots as they were.
    WorkingStorage.StoreCharVal(PrintMonthVal, "")
    WorkingStorage.StoreCharVal(SaveMonthVal, "")
    WorkingStorage.StoreCharVal(PrintDayVal, "")
    WorkingStorage.StoreCharVal(SaveDayVal, "")
    WorkingStorage.StoreCharVal(PrintChalkVal, "")
    WorkingStorage.StoreCharVal(SaveChalkVal, "")
    WorkingStorage.StoreCharVal(SaveVinVal, "")
    WorkingStorage.StoreCharVal(PrintNYVinVal, "")
    WorkingStorage.StoreCharVal(SaveNYVinVal, "")
    WorkingStorage.StoreCharVal(PrintStickerVal, "")
    WorkingStorage.StoreCharVal(SaveStickerVal, "")
    WorkingStorage.StoreCharVal(SaveLastFourVal, "")
    WorkingStorage.StoreCharVal(PrintLastFourVal, "")
    ' SaveCrossStreetVal gets a space, the same as in ClearAllVariables, while PrintCrossStreetVal
    ' is not touched.
    WorkingStorage.StoreCharVal(SaveCrossStreetVal, " ")
    WorkingStorage.StoreCharVal(PlateMonthFlagVal, "")
    WorkingStorage.StoreCharVal(MeterFlagVal, "")
    WorkingStorage.StoreCharVal(ChalkFlagVal, "")
    WorkingStorage.StoreCharVal(CommentFlagVal, "")
    WorkingStorage.StoreCharVal(StickerFlagVal, "")
    WorkingStorage.StoreCharVal(OverTimeFlagVal, "")
    WorkingStorage.StoreCharVal(BeginTimeFlagVal, "")
    WorkingStorage.StoreCharVal(EndTimeFlagVal, "")
    WorkingStorage.StoreCharVal(OnBootListVal, "")
    WorkingStorage.StoreCharVal(SaveStemVal, "")
    ' Only PrintMeterVal is cleared here. The Dallas and Melberen meter slots and SaveLotVal
    ' survive this reset.
    WorkingStorage.StoreCharVal(PrintMeterVal, "")
    WorkingStorage.StoreCharVal(SaveDirectionVal, "")
    WorkingStorage.StoreCharVal(PrintDirectionVal, "")

  End Sub
  ''' <summary>
  ''' Clears slot 8, which ClearAllVariables leaves alone. Sets slot 31 to "" where
  ''' ClearAllVariables uses " ".
  ''' </summary>
  Public Sub ClearIOUVariables()

    ' Covers the vehicle description (year, make, colors, body) and the address number, direction
    ' and street. PrintColorVal, PrintModelVal, the VIN slots and the date slots stay as they are.
    WorkingStorage.StoreCharVal(PrintYearVal, "")
    WorkingStorage.StoreCharVal(SaveYearVal, "")
    WorkingStorage.StoreCharVal(PrintMakeVal, "")
    WorkingStorage.StoreCharVal(SaveMakeVal, "")
    WorkingStorage.StoreCharVal(SaveColorVal, "")
    WorkingStorage.StoreCharVal(SaveColorTwoVal, "")
    WorkingStorage.StoreCharVal(PrintBodyVal, "")
    WorkingStorage.StoreCharVal(SaveBodyVal, "")
    WorkingStorage.StoreCharVal(SaveNumberVal, "")
    WorkingStorage.StoreCharVal(SaveDirectionVal, "")
    ' SaveStreetVal gets a space, matching ClearAllVariables, but PrintStreetVal is left
    ' unchanged, so a printed street can outlive this reset.
    WorkingStorage.StoreCharVal(SaveStreetVal, " ")

  End Sub

End Module
