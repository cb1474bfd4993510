Option Explicit On 
Option Strict On 

''' <summary>
''' Checks product keys and turns them into serial numbers. Both methods drop dashes and spaces and
''' upper-case the key first, so grouped or lower-case input is accepted.
''' </summary>
Public Class clsPKCheck

    Public Function CheckProductKey(ByVal cProductKey As String, ByVal iProductCode As Integer) As Boolean
        'Code to verify a user's product key
        'The first value to enter in the calculation is a count
        'The count changes the calculation and provides tougher invalid code checking
        Dim iCount As Integer
        Dim iCalcCheck As Integer
        Dim bRet As Boolean

        ' Stays False unless the cleaned key is exactly 24 characters and the product code is not
        ' zero.
        bRet = False
        'Remove all dashes from the product key if necessary
        cProductKey = cProductKey.Replace("-", "")
        cProductKey = cProductKey.Replace(" ", "")
        'Enforce the use of upper case keys
        cProductKey = cProductKey.ToUpper
        'The PK is 24 characters plus the product code then divide this
        'by 2 to reflect the number of charactets used in the calculation.
        'Don't use the format for a serial number for the product key.
        If cProductKey.Length = 24 And iProductCode <> 0 Then
            Dim iCheckSum As Integer
            Dim iFirstStart As Integer
            Dim iASCIIValue As Integer
            Dim j As Integer

            iCheckSum = 0
            ' The key is read as four groups of six characters starting at 0, 6, 12 and 18. The
            ' sixth character of each group is its check character.
            For iFirstStart = 0 To 18 Step 6
                For j = 0 To 5
                    'Get the ASCII value of each character
                    iASCIIValue = Asc(cProductKey.Chars(iFirstStart + j))
                    'If the character is not numeric or a capital letter then
                    'is it not a valid product key.
                    Select Case iASCIIValue
                        ' Only 2 to 9 and A to Z pass, so 0 and 1 never do. Exit For leaves just
                        ' the group loop, and the next group is still read.
                        Case 50 To 57
                        Case 65 To 90
                        Case Else
                            Exit For
                    End Select
                    ' Check characters are left out, so the sum covers 20 characters and lies
                    ' between 1000 and 1800.
                    If j < 5 Then
                        'Sum the ASCII value of all the numeric and character values
                        iCheckSum += iASCIIValue
                    End If
                    'Calulate the checksum value
                    Select Case j
                        Case 0
                            iCalcCheck = iASCIIValue
                        Case 1
                            'Subtract
                            iCalcCheck = iCalcCheck - iASCIIValue
                        Case 2
                            iCalcCheck = iCalcCheck * iASCIIValue
                        Case 3
                            iCalcCheck = iCalcCheck + iASCIIValue
                        Case 4
                            ' Integer division. The divisor is at least 50, so it is never zero.
                            iCalcCheck = iCalcCheck \ iASCIIValue
                        Case 5
                            iCalcCheck = Math.Abs(iCalcCheck)
                            ' Folding by 33 leaves 1 to 33, or 0 when the value was 0. For
                            ' example, 70 becomes 37 and then 4.
                            Do Until iCalcCheck <= 33
                                iCalcCheck = iCalcCheck - 33
                            Loop
                            ' Maps 0 to 7 onto 2 to 9 and 8 to 33 onto A to Z, the same set the
                            ' character test accepts. For example, 4 becomes 54, the code of 6.
                            Select Case iCalcCheck
                                Case 0 To 7
                                    iCalcCheck = iCalcCheck + 50
                                Case 8 To 33
                                    iCalcCheck = iCalcCheck + 57
                            End Select
                            If iCalcCheck <> iASCIIValue Then
                                Exit For
                            End If
                    End Select
                Next
            Next

            ' Both values come from the last group read, so that group's check must match as well.
            If iCheckSum = iProductCode And iCalcCheck = iASCIIValue Then
                bRet = True
            End If
        End If
        Return (bRet)

    End Function

    'Returns the serial number for the product key
    Public Function GetSerialNumber(ByVal iProductCode As Integer, ByVal cProductKey As String) As String
        Dim cSerialNumber As String

        ' Only the code and the length are tested here, not the key's characters.
        cSerialNumber = "(None)"
        cProductKey = cProductKey.Replace("-", "")
        cProductKey = cProductKey.Replace(" ", "")
        cProductKey = cProductKey.ToUpper
        If iProductCode > 0 And cProductKey.Length = 24 Then
            'Extract the first 12 characters from the product key use ASCII values
            'of each character and then sum the values
            Dim sFNum As String
            Dim iCharPos As Integer
            Dim dSum As Double

            dSum = 0
            For iCharPos = 0 To 12 Step 12
                sFNum = ""
                For i2 As Integer = 0 To 11
                    ' Each character adds its decimal ASCII code, so "AB" gives "6566".
                    sFNum = sFNum & CStr(Asc(cProductKey.Substring(iCharPos + i2, 1)))
                Next
                'Rnd produces number between 0 and 1
                dSum = dSum + Rnd(-CType(sFNum, Single))
            Next
            ' For example, code 7 and a sum of 0.5 give "0.500000000000000", then
            ' "05000000-00000000", then "7-05000-000-00000000". The dot goes first so the insert
            ' positions count digits only.
            cSerialNumber = Format(dSum, "0.000000000000000")
            'build the final Serial number
            cSerialNumber = cSerialNumber.Replace(".", "")
            cSerialNumber = cSerialNumber.Insert(8, "-")
            cSerialNumber = (CStr(iProductCode) & "-") & cSerialNumber.Insert(5, "-")
        End If
        Return (cSerialNumber)
    End Function

End Class
