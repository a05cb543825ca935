' Does arbitrary-length integer arithmetic in two independent forms, with no module-level state.
' The Str functions work on decimal digit strings: each one strips leading zeros, copies the
' digits into Integer arrays with the units digit at index 0, and works column by column like
' pencil arithmetic. StrDIV builds on StrXLng, StrMt and StrSBB, and StrHex2Dec builds on StrMUL
' and StrADC. The Arr functions work on Integer arrays of base-4096 limbs, least significant
' first, which HexToArr and ArrToHex convert to and from hex text. ArrMiMod chains ArrMutMod,
' ArrMUL, ArrDIV, ArrSBB, ArrADC and ArrShl to raise a number to a power modulo a third.
Option Strict Off
Option Explicit On

Namespace User
Module ModuleCommon2
    '加法
    Public Function StrADC(ByVal Num1 As String, ByVal Num2 As String) As String
        '作用：将普通字符串型数字转换成字符数组，并竖式相加
        StrADC = ""
        ' DelSpace strips leading zeros from these local copies only, so an all-zero input such as
        ' "000" becomes empty, and the next two lines turn it back into "0".
        DelSpace(Num1)
        DelSpace(Num2)
        If Trim(Num1) = "" Then Num1 = "0"
        If Trim(Num2) = "" Then Num2 = "0"
        Dim Len1 As Integer
        Dim Len2 As Integer
        Len1 = Len(Num1)
        Len2 = Len(Num2)
        '声明变量
        Dim StrNum1() As Integer
        Dim StrNum2() As Integer
        Dim StrSum() As Integer
        ReDim StrNum1(Len1 - 1)
        ReDim StrNum2(Len2 - 1)
        ' StrSum has one more slot than the longer operand to hold a final carry. Its top slot is
        ' written only by that carry, never by the column loop.
        ReDim StrSum(CInt(IIf(Len1 > Len2, Len1, Len2)))
        Dim i As Integer
        Dim j As Integer
        Dim X As Integer
        Dim Format As Integer
        j = Len1
        ' Digits are stored reversed so index i is the 10^i place; "47" gives StrNum1(0)=7 and
        ' StrNum1(1)=4, which lines up columns of operands of different lengths.
        For i = 0 To Len1 - 1
            StrNum1(i) = CInt(Mid(Num1, j, 1))
            j = j - 1
        Next

        j = Len2
        For i = 0 To Len2 - 1
            StrNum2(i) = CInt(Mid(Num2, j, 1))
            j = j - 1
        Next

        ' StrSum(i) may already hold a 1 carried from the previous column, so it is added into X
        ' before the new digit is stored. For 95+7: column 0 gives 5+7=12, so 2 is stored and 1 is
        ' carried; column 1 gives 9+1=10, so 0 is stored and 1 is carried; StrSum(2)=1 gives
        ' "102".
        For i = 0 To UBound(StrSum) - 1 '已有的为位数，尚未进位
            If i <= Len2 - 1 And i <= Len1 - 1 Then
                X = StrNum1(i) + StrNum2(i) + StrSum(i)
            ElseIf i <= Len2 - 1 Then
                X = StrNum2(i) + StrSum(i)
            ElseIf i <= Len1 - 1 Then
                X = StrNum1(i) + StrSum(i)
            End If
            If X < 10 Then
                StrSum(i) = X
            Else
                StrSum(i) = X - 10
                StrSum(i + 1) = 1
            End If
        Next

        '去除最高位零，而不是“Trim”函数
        Format = UBound(StrSum)
        ' Format ends as the index of the highest nonzero digit. Digits are then prepended from
        ' index 0 upward, so the units digit lands rightmost.
        For i = UBound(StrSum) To 0 Step -1
            If StrSum(i) = 0 Then
                Format = Format - 1
            Else
                Exit For
            End If
        Next

        For i = 0 To Format
            StrADC = StrSum(i) & StrADC
        Next
    End Function

    '小于
    Public Function StrLt(ByVal Num1 As String, ByVal Num2 As String) As Boolean
        DelSpace(Num1)
        DelSpace(Num2)
        Dim i As Integer
        '最高有效位比较
        Dim Len1 As Integer
        Dim Len2 As Integer
        Len1 = Len(Num1)
        Len2 = Len(Num2)
        ' Leading zeros are gone, so the longer string is the larger number. Equal lengths fall
        ' through to a left-to-right digit scan, and equal numbers leave the result at its default
        ' False.
        If Len1 > Len2 Then
            StrLt = False
            Exit Function
        ElseIf Len1 < Len2 Then
            StrLt = True
            Exit Function
        End If
        Dim Nu1 As Integer
        Dim Nu2 As Integer
        For i = 1 To Len1
            Nu1 = CInt(Mid(Num1, i, 1))
            Nu2 = CInt(Mid(Num2, i, 1))
            If Nu1 <> Nu2 Then
                If Nu1 < Nu2 Then
                    StrLt = True
                End If
                Exit For
            End If
        Next
    End Function

    '大于
    Public Function StrMt(ByVal Num1 As String, ByVal Num2 As String) As Boolean
        DelSpace(Num1)
        DelSpace(Num2)
        Dim i As Integer
        ' An input that is empty after stripping counts as "0", so "000" against "" compares equal
        ' and returns False.
        If Trim(Num1) = "" Then Num1 = "0"
        If Trim(Num2) = "" Then Num2 = "0"
        '最高有效位比较
        Dim Len1 As Integer
        Dim Len2 As Integer
        Len1 = Len(Num1)
        Len2 = Len(Num2)
        If Len1 < Len2 Then
            StrMt = False
            Exit Function
        ElseIf Len1 > Len2 Then
            StrMt = True
            Exit Function
        End If

        Dim Nu1 As Integer
        Dim Nu2 As Integer
        ' The first differing digit from the left decides the answer; identical digits leave the
        ' default False.
        For i = 1 To Len1
            Nu1 = CInt(Mid(Num1, i, 1))
            Nu2 = CInt(Mid(Num2, i, 1))
            If Nu1 <> Nu2 Then
                If Nu1 > Nu2 Then
                    StrMt = True
                End If
                Exit For
            End If
        Next
    End Function

    '交换
    Public Function StrSwap(ByRef Num1 As String, ByRef Num2 As String) As Boolean
        Dim Tmp As String
        ' Both parameters are ByRef, so the caller's two variables trade values; the Boolean
        ' result is always True.
        Tmp = Num1
        Num1 = Num2
        Num2 = Tmp
        StrSwap = True
    End Function

    '减法
    Public Function StrSBB(ByVal Num1 As String, ByVal Num2 As String) As String
        '功能：将普通字符串型数字转换成字符数组，并竖式相减(Num1>=Num2),利用数组移位，向高借位
        StrSBB = ""
        DelSpace(Num1)
        DelSpace(Num2)
        If Trim(Num1) = "" Then Num1 = "0"
        If Trim(Num2) = "" Then Num2 = "0"
        Dim Len1 As Integer
        Dim Len2 As Integer
        '若Num1<Num2,则令Num1,Num2交换
        If StrLt(Num1, Num2) = True Then
            ' The swap makes the larger value the minuend, so the result is the absolute
            ' difference with no sign: StrSBB("3","10") gives "7".
            StrSwap(Num1, Num2)
        End If

        Len1 = Len(Num1)
        Len2 = Len(Num2)
        '声明变量
        Dim StrNum1() As Integer
        Dim StrNum2() As Integer
        Dim StrDiff() As Integer
        ReDim StrNum1(Len1 - 1)
        ReDim StrNum2(Len2 - 1)
        ' The difference cannot have more digits than the larger operand, so StrDiff is sized to
        ' Len1.
        ReDim StrDiff(Len1 - 1)
        Dim i As Integer
        Dim j As Integer
        Dim Format As Integer
        Dim X As Integer
        j = Len1
        For i = 0 To Len1 - 1
            StrNum1(i) = CInt(Mid(Num1, j, 1))
            j = j - 1
        Next

        j = Len2
        For i = 0 To Len2 - 1
            StrNum2(i) = CInt(Mid(Num2, j, 1))
            j = j - 1
        Next

        ' A borrow is taken by decrementing the next digit of StrNum1 itself. For 100-1: column 0
        ' gives 0-1 → 9 and the tens digit becomes -1; column 1 gives -1 → 9 and the hundreds
        ' digit becomes 0; column 2 gives 0, so the result is "99".
        For i = 0 To UBound(StrDiff)
            '相减
            If i <= Len2 - 1 Then
                X = StrNum1(i) - StrNum2(i)
                If X < 0 Then
                    X = X + 10 '处理借位
                    StrNum1(i + 1) = StrNum1(i + 1) - 1 '向高位借位
                End If
            Else
                X = StrNum1(i)
                ' Past the end of Num2 only a pending borrow can make X negative. The i < Len1-1
                ' test keeps the top digit from borrowing beyond the array.
                If X < 0 And i < Len1 - 1 Then
                    X = X + 10 '处理借位
                    StrNum1(i + 1) = StrNum1(i + 1) - 1 '向高位借位
                End If
            End If
            StrDiff(i) = X
        Next

        '去除最高位零，而不是“Trim”函数
        Format = UBound(StrDiff)
        ' When the operands are equal every digit is zero, Format ends at -1 and the result is an
        ' empty string. StrDIV's remainder check treats that empty string as "0".
        For i = UBound(StrDiff) To 0 Step -1
            If StrDiff(i) = 0 Then
                Format = Format - 1
            Else
                Exit For
            End If
        Next

        For i = 0 To Format
            StrSBB = StrDiff(i) & StrSBB
        Next
    End Function

    '乘法
    Public Function StrMUL(ByVal Num1 As String, ByVal Num2 As String) As String
        '功能：将普通字符串型数字转换成字符数组，并竖式相乘
        StrMUL = ""
        DelSpace(Num1)
        DelSpace(Num2)
        If Trim(Num1) = "" Then Num1 = "0"
        If Trim(Num2) = "" Then Num2 = "0"
        '声明变量
        Dim Len1 As Integer
        Dim Len2 As Integer
        Len1 = Len(Num1)
        Len2 = Len(Num2)
        '声明变量
        Dim StrNum1() As Integer '第一个数，以普通数字表示
        Dim StrNum2() As Integer '第二个数
        Dim StrProd() As Integer '相乘结果(以字符数组表示)
        Dim i As Integer
        Dim j As Integer
        Dim Format As Integer
        Dim Nu1 As Integer '每次相乘的结果
        Dim X As Integer '临时变量
        ReDim StrNum1(Len1 - 1)
        ReDim StrNum2(Len2 - 1)
        ' A product of Len1-digit and Len2-digit numbers has at most Len1+Len2 digits, so StrProd
        ' gets exactly that many slots.
        ReDim StrProd(Len1 + Len2 - 1)
        Dim N6 As Integer
        Dim D1 As Integer
        j = Len1
        For i = 0 To Len1 - 1
            StrNum1(i) = CInt(Mid(Num1, j, 1))
            j = j - 1
        Next

        j = Len2
        For i = 0 To Len2 - 1
            StrNum2(i) = CInt(Mid(Num2, j, 1))
            j = j - 1
        Next

        For i = 0 To Len1 - 1
            For j = 0 To Len2 - 1
                ' Digit i times digit j belongs in column i+j. A two-digit partial product is
                ' split into its units, added at X, and its tens, added at X+1.
                Nu1 = StrNum1(i) * StrNum2(j)
                X = i + j
                If Nu1 < 10 Then
                    StrProd(X) = StrProd(X) + Nu1
                Else
                    N6 = Nu1 \ 10 '进位数
                    StrProd(X) = StrProd(X) + Nu1 - N6 * 10
                    StrProd(X + 1) = StrProd(X + 1) + N6
                End If
                '处理进位
                If StrProd(X) > 9 Then
                    ' Column X is brought back to 0..9 right after each addition. Any excess
                    ' pushed into X+1 is normalised later, when X+1 itself becomes a target
                    ' column.
                    D1 = StrProd(X) \ 10
                    StrProd(X) = StrProd(X) - D1 * 10
                    StrProd(X + 1) = StrProd(X + 1) + D1
                End If
            Next
        Next

        Format = UBound(StrProd)
        For i = UBound(StrProd) To 0 Step -1
            If StrProd(i) = 0 Then
                Format = Format - 1
            Else
                Exit For
            End If
        Next

        For i = 0 To Format
            StrMUL = StrProd(i) & StrMUL
        Next
        ' A zero product, such as anything times "0", leaves no nonzero digit, so the loop yields
        ' "" and it is replaced with "0".
        If Trim(StrMUL) <> "" Then
            StrMUL = StrMUL
        Else
            StrMUL = "0"
        End If
    End Function

    '除法，返回商，并带出余数
    '************************************************************
    Public Function StrDIV(ByVal Num1 As String, ByVal Num2 As String, ByRef ModNum As String) As String
        '************************************************************
        '功能：将普通字符串型数字转换成字符数组，并竖式相除，返回商，并带出余数
        StrDIV = ""
        DelSpace(Num1)
        DelSpace(Num2)
        If Trim(Num1) = "" Then Num1 = "0"
        If Trim(Num2) = "" Then Num2 = "0"
        Dim Len1 As Integer
        Dim j As Integer
        Dim Len2 As Integer
        Dim f1 As String
        Dim i As Integer
        Dim Format As Integer
        Dim D1 As Integer
        ' A zero dividend or divisor gives an empty quotient and remainder "0". A dividend smaller
        ' than the divisor gives an empty quotient and returns the dividend as the remainder.
        If Num1 = "0" Or Num2 = "0" Then
            ModNum = "0"
            StrDIV = ""
            Exit Function
        ElseIf StrLt(Num1, Num2) Then
            ModNum = Num1
            StrDIV = ""
            Exit Function
        End If
        Len1 = Len(Num1)
        Len2 = Len(Num2)
        '声明变量
        Dim StrQuot() As Integer
        ' StrQuot has Len1-Len2+1 digits, filled from index j = Len1-Len2 down to 0, so the
        ' highest index is the most significant quotient digit.
        ReDim StrQuot(Len1 - Len2)
        j = Len1 - Len2 '商的长度
        ' f1 is the running partial remainder. It starts with the first Len2 dividend digits, and
        ' each later pass appends the next dividend digit.
        f1 = Left(Num1, Len2) '提取被除数的前Len2位
        For i = Len2 - 1 To Len1 - 1
            If i > Len2 - 1 Then
                f1 = f1 & Mid(Num1, i + 1, 1) '提取被除数的下一位数字
            End If
            If Not StrLt(f1, Num2) Then
                ' The quotient digit is one less than the first multiplier from 2 to 10 whose
                ' product with Num2 exceeds f1. For 156/12: f1 "15" stops at 2 (24>15), giving
                ' digit 1 and f1 "3". Then f1 "36" stops at 4 (48>36), giving digit 3, and f1
                ' becomes empty, so the result is "13" with remainder "0".
                For D1 = 2 To 10
                    If StrMt(StrXLng(Num2, D1), f1) Then
                        StrQuot(j) = D1 - 1
                        f1 = StrSBB(f1, StrXLng(Num2, StrQuot(j)))
                        Exit For
                    End If
                Next
            End If
            ' When f1 is still smaller than Num2, no digit is written and StrQuot(j) keeps its
            ' default 0.
            j = j - 1
        Next

        Format = UBound(StrQuot)
        For i = UBound(StrQuot) To 0 Step -1
            If StrQuot(i) = 0 Then
                Format = Format - 1
            Else
                Exit For
            End If
        Next

        For i = 0 To Format
            StrDIV = StrQuot(i) & StrDIV
        Next

        ' StrSBB returns "" for an exact subtraction, so an empty f1 means the division left no
        ' remainder.
        If Trim(f1) <> "" Then
            ModNum = f1
        Else
            ModNum = "0"
        End If
        If Trim(StrDIV) <> "" Then
            StrDIV = StrDIV
        Else
            StrDIV = "0"
        End If
    End Function

    ''' <summary>
    ''' Multiplies a decimal string by a small Integer. StrDIV calls it with multipliers from 1 to
    ''' 10, whose partial products are at most 90, so one extra slot in TmpNum takes the final
    ''' carry. For "47" times 10: 70 puts 7 in slot 1, 40 puts 4 in slot 2, giving "470".
    ''' </summary>
    Public Function StrXLng(ByVal Num1 As String, ByVal Num2 As Integer) As String
        StrXLng = ""
        Dim n As Integer
        Dim hh As Integer
        Dim jj As Integer
        Dim h1 As Integer
        Dim Format1 As Integer
        Dim D2 As Integer
        Dim N6 As Integer
        n = Len(Num1)
        '声明变量
        Dim Num() As Integer
        Dim TmpNum() As Integer
        ReDim Num(n - 1)
        ReDim TmpNum(n)
        jj = n
        For hh = 0 To n - 1
            Num(hh) = CInt(Mid(Num1, jj, 1))
            jj = jj - 1
        Next

        For hh = 0 To n - 1
            h1 = Num(hh) * Num2
            If h1 < 10 Then
                TmpNum(hh) = TmpNum(hh) + h1
            Else
                N6 = h1 \ 10 '进位数
                TmpNum(hh) = TmpNum(hh) + h1 - N6 * 10
                TmpNum(hh + 1) = TmpNum(hh + 1) + N6
            End If
            '处理进位
            If TmpNum(hh) > 9 Then
                D2 = TmpNum(hh) \ 10
                TmpNum(hh) = TmpNum(hh) - D2 * 10
                TmpNum(hh + 1) = TmpNum(hh + 1) + D2
            End If
        Next

        Format1 = UBound(TmpNum)
        For hh = UBound(TmpNum) To 0 Step -1
            If TmpNum(hh) = 0 Then
                Format1 = Format1 - 1
            Else
                Exit For
            End If
        Next

        ' A zero multiplier leaves every slot zero, Format1 ends at -1, and the result is "".
        For hh = 0 To Format1
            StrXLng = TmpNum(hh) & StrXLng
        Next
    End Function


    '将16进制字符转换为10进制
    Public Function StrHex2Dec(ByVal HexStr As String) As String


        '转换函数
        Dim Len0 As Integer '字符串长度

        Dim ee As String

        Dim hh As Integer

        Len0 = Len(HexStr)
        Dim StrArray() As String
        Dim IntSum() As Integer
        ReDim StrArray(Len0 - 1)
        ReDim IntSum(Len0)
        Dim nn As Integer
        nn = -1
        ' Hex characters are read from the right, so StrArray(0) is the 16^0 digit, each held as a
        ' decimal string from "0" to "15".
        For hh = Len0 To 1 Step -1 '将字符串从低位存入数组中
            nn = nn + 1
            Select Case Mid(HexStr, hh, 1)
                Case "F"
                    StrArray(nn) = "15"
                Case "E"
                    StrArray(nn) = "14"
                Case "D"
                    StrArray(nn) = "13"
                Case "C"
                    StrArray(nn) = "12"
                Case "B"
                    StrArray(nn) = "11"
                Case "A"
                    StrArray(nn) = "10"
                Case "9"
                    StrArray(nn) = "9"
                Case "8"
                    StrArray(nn) = "8"
                Case "7"
                    StrArray(nn) = "7"
                Case "6"
                    StrArray(nn) = "6"
                Case "5"
                    StrArray(nn) = "5"
                Case "4"
                    StrArray(nn) = "4"
                Case "3"
                    StrArray(nn) = "3"
                Case "2"
                    StrArray(nn) = "2"
                Case "1"
                    StrArray(nn) = "1"
                Case "0"
                    StrArray(nn) = "0"
            End Select
        Next

        '将所有为10进制的字符串相加
        StrHex2Dec = "0"

        ' Each digit string is multiplied by "16" once per place, hh times, and added into the
        ' running total. For "1A": "10" plus "1"×16 = "16" gives "26".
        For hh = 0 To Len0 - 1
            ee = StrArray(hh)
            For nn = 1 To hh
                ee = StrMUL(ee, "16")
            Next
            StrHex2Dec = StrADC(ee, StrHex2Dec)
        Next

        If Trim(StrHex2Dec) <> "" Then
            StrHex2Dec = StrHex2Dec
        Else
            StrHex2Dec = "0"
        End If
    End Function

    '删除数字字符串前导零
    Public Function DelSpace(ByRef Num As String) As Boolean
        '************************************************************
        Dim jj As Integer
        ' The loop bound is fixed at the original length and each pass drops one leading "0".
        ' "007" becomes "7" and "000" becomes the empty string.
        For jj = 0 To Len(Num) - 1
            If Left(Num, 1) = "0" Then
                Num = Right(Num, Len(Num) - 1)
            Else
                Exit For
            End If
        Next
        DelSpace = True
    End Function

    '加
    Public Function ArrADC(ByRef Num1() As Integer, ByRef Num2() As Integer) As Integer()
        Dim LN1 As Integer
        Dim jj As Integer
        Dim LN2 As Integer
        '处理Num1与Num2位数不一致的情况
        Dim tmp1() As Integer
        Dim Tmp2() As Integer
        Dim Ln As Integer
        Dim Carry As Boolean
        Dim Ret As Integer
        Dim Result() As Integer
        ' The Arr functions hold numbers as base-4096 limbs with index 0 least significant. The
        ' shorter operand is copied into a zero-filled array of the longer one's size so both can
        ' be walked to the same index.
        LN1 = UBound(Num1)
        LN2 = UBound(Num2)
        If LN1 > LN2 Then
            Ln = LN1
            ReDim Tmp2(Ln)
            tmp1 = Num1
            Ret = IntegerToInteger(Num2, Tmp2, LN2)
        Else
            Ln = LN2
            ReDim tmp1(Ln)
            Ret = IntegerToInteger(Num1, tmp1, LN1)
            Tmp2 = Num2
        End If
        '声明变量
        Dim Sum() As Integer '加和数组
        ReDim Sum(Ln)
        For jj = 0 To Ln
            Sum(jj) = tmp1(jj) + Tmp2(jj)
            If Carry Then
                Sum(jj) = Sum(jj) + 1
            End If
            ' A column sum of 4096 or more keeps its excess and carries 1 into the next limb. The
            ' carry flag starts False, so limb 0 gets no carry.
            If Sum(jj) >= 4096 Then
                Sum(jj) = Sum(jj) - 4096
                Carry = True
            Else
                Carry = False
            End If
        Next

        ' A carry out of the top limb needs one more limb, so Result is one longer, with its top
        ' limb set to 1 and the lower limbs copied from Sum.
        If Carry Then
            ReDim Result(Ln + 1)
            Result(Ln + 1) = 1
            Ret = IntegerToInteger(Sum, Result, Ln)
        Else
            ReDim Result(Ln)
            Result = Sum
        End If
        ArrADC = Result
    End Function

    '减，必须保证被减数大于减数
    Public Function ArrSBB(ByRef Num1() As Integer, ByRef Num2() As Integer) As Integer()
        '************************************************************
        Dim LN1 As Integer
        Dim LN2 As Integer
        '处理N1的位数大于N2的情况
        Dim tmp1() As Integer
        Dim Ln As Integer
        Dim mjj As Integer
        Dim tmp2() As Integer
        Dim Borrow As Boolean
        Dim jj As Integer
        Dim Ret As Integer
        Dim Result() As Integer
        LN1 = UBound(Num1)
        LN2 = UBound(Num2)
        ' Whichever operand ArrMt reports as larger becomes tmp1 and the other is zero-padded into
        ' tmp2, so the result is the absolute difference. Equal operands take the else branch and
        ' give zero.
        If ArrMt(Num1, Num2) Then
            Ln = LN1
            ReDim tmp2(Ln)
            tmp1 = Num1
            Ret = IntegerToInteger(Num2, tmp2, LN2)
        Else
            Ln = LN2
            ReDim tmp2(Ln)
            tmp1 = Num2
            Ret = IntegerToInteger(Num1, tmp2, LN1)
        End If
        '************************************************************
        Dim Diff() As Integer '减和数组
        ReDim Diff(Ln)
        '************************************************************
        For jj = 0 To Ln
            ' A negative limb borrows 4096 from the next column and sets Borrow, which subtracts 1
            ' from that next limb.
            Diff(jj) = tmp1(jj) - tmp2(jj)
            If Borrow Then
                Diff(jj) = Diff(jj) - 1
            End If
            If Diff(jj) < 0 Then
                Diff(jj) = Diff(jj) + 4096
                Borrow = True
            Else
                Borrow = False
            End If
        Next

        Ln = UBound(Diff)
        '处理前导0
        If Ln <> 0 Then
            For mjj = Ln To 1 Step -1
                If Diff(mjj) <> 0 Then
                    Exit For
                End If
            Next
        Else
            mjj = 0
        End If
        ReDim Result(mjj)
        Ret = IntegerToInteger(Diff, Result, mjj)
        ArrSBB = Result
    End Function


    '普通算法
    Public Function ArrMUL(ByRef Num1() As Integer, ByRef Num2() As Integer) As Integer()
        Dim i As Integer
        Dim j As Integer
        Dim LN1 As Integer
        Dim LN2 As Integer
        Dim Length As Integer
        Dim mjj As Integer
        Dim Tmp As Integer
        Dim Result() As Integer
        LN1 = UBound(Num1)
        LN2 = UBound(Num2)
        Length = LN1 + LN2 + 1
        '声明变量
        Dim Product() As Integer
        ' Product gets LN1+LN2+2 limbs, enough for the product of an (LN1+1)-limb number and an
        ' (LN2+1)-limb number.
        ReDim Product(Length)
        For i = 0 To LN1 '按照高精度乘法运算法则用2重循环进行演算，乘法运算
            For j = 0 To LN2
                ' Each limb product is at most 4095×4095, well inside Integer range. Whenever a
                ' column reaches 4096, its quotient by 4096 is carried up a limb and the column
                ' keeps the remainder.
                Product(i + j) = Product(i + j) + Num1(i) * Num2(j)
                If Product(i + j) >= 4096 Then
                    Product(i + j + 1) = Product(i + j + 1) + Int(Product(i + j) / 4096)
                    Product(i + j) = Product(i + j) Mod 4096
                End If
            Next
        Next

        Length = UBound(Product)
        '处理前导0
        If Length <> 0 Then
            For mjj = Length To 1 Step -1
                If Product(mjj) <> 0 Then
                    Exit For
                End If
            Next
        Else
            mjj = 0
        End If
        ReDim Result(mjj)
        Tmp = IntegerToInteger(Product, Result, mjj)
        ArrMUL = Result
    End Function

    '除法，返回商，并带出余数
    Public Function ArrDIV(ByRef Num1() As Integer, ByRef Num2() As Integer, ByRef ModResult() As Integer) As Integer()
        Dim LoopControl As Integer
        Dim LN As Integer
        Dim mjj As Integer
        Dim QNum As Integer
        Dim QArr() As Integer
        Dim Quot() As Integer
        Dim ModTmp() As Integer
        Dim Result() As Integer
        ' LoopControl is 0 and nothing in the loop changes it, so only the Exit Do ends the loop.
        LoopControl = False
        LN = UBound(Num2)
        '声明变量
        ReDim ModTmp(0)
        ReDim Quot(0)
        Quot(0) = 0
        Do Until LoopControl '不断从被除数中减去除数与商（从最高数权开始直至第0权）之积，
            ' Each pass recomputes the remainder from scratch as Num1 minus Quot×Num2. The pass
            ' ends the division once the divisor exceeds that remainder.
            ModTmp = ArrSBB(Num1, ArrMUL(Quot, Num2))
            If ArrMt(Num2, ModTmp) Then Exit Do '直至被除数小于除数为止，即不断迭代
            QNum = UBound(ModTmp)

            ReDim QArr(0)
            ' The estimate divides the remainder's top limb by one more than the divisor's top
            ' limb. This keeps the trial product no larger than the remainder, so Quot grows from
            ' below.
            QArr(0) = Int(ModTmp(QNum) / (Num2(LN) + 1))
            ' When the top limb alone gives 0, the two top limbs are combined, or the single limb
            ' is scaled by 4096. QNum is then lowered by one, so the shift below still matches the
            ' limb position.
            If QArr(0) = 0 And QNum <> 0 Then
                QArr(0) = Int((ModTmp(QNum) * 4096 + ModTmp(QNum - 1)) / (Num2(LN) + 1))
                QNum = QNum - 1
            ElseIf QArr(0) = 0 And QNum = 0 Then
                QArr(0) = Int((ModTmp(QNum) * 4096) / (Num2(LN) + 1))
                QNum = QNum - 1
            End If

            ' The trial digit is shifted up QNum-LN limbs to its place. When that shift would be
            ' -1, 1 is added instead. For 100/7 in one limb: the quotient goes 12, 14 and stops
            ' with remainder 2.
            If QNum - LN <> -1 Then
                QArr = ArrShl(QArr, QNum - LN)
            Else
                QArr(0) = 1
            End If
            Quot = ArrADC(Quot, QArr)
        Loop

        LN = UBound(Quot)
        '处理前导0
        If LN <> 0 Then
            For mjj = LN To 1 Step -1
                If Quot(mjj) <> 0 Then
                    Exit For
                End If
            Next
        Else
            mjj = 0
        End If
        ReDim Result(mjj)
        LoopControl = IntegerToInteger(Quot, Result, mjj)
        ' ModTmp is the remainder from the last pass, below the divisor, and goes back to the
        ' caller through ModResult.
        ModResult = ModTmp
        ArrDIV = Result
    End Function

    '左移，即乘以i个BASE
    Public Function ArrShl(ByVal Num() As Integer, ByVal n As Integer) As Integer()
        Dim i As Integer
        Dim Result() As Integer
        ' Moves every limb up n places, multiplying by 4096^n; the n low limbs stay 0.
        ReDim Result(UBound(Num) + n)
        For i = 0 To UBound(Num)
            Result(i + n) = Num(i)
        Next
        ArrShl = Result
    End Function

    '右移，即除以i个BASE
    Public Function ArrShr(ByVal Num() As Integer, ByVal n As Integer) As Integer()
        Dim i As Integer
        Dim Result() As Integer
        ' Drops the n lowest limbs, an integer division by 4096^n.
        ReDim Result(UBound(Num) - n)
        For i = n To UBound(Num)
            Result(i - n) = Num(i)
        Next
        ArrShr = Result
    End Function

    '乘并取模
    Public Function ArrMutMod(ByRef Num1() As Integer, ByRef Num2() As Integer, ByRef ModNum() As Integer) As Integer()
        Dim MULResult() As Integer
        Dim ModRes() As Integer
        '声明变量
        ReDim ModRes(0)
        ' The full product goes through ArrDIV only for its remainder; the quotient is discarded.
        MULResult = ArrMUL(Num1, Num2)
        ArrDIV(MULResult, ModNum, ModRes)
        ArrMutMod = ModRes
    End Function

    '取模幂
    Public Function ArrMiMod(ByRef Num1() As Integer, ByRef NumT() As Integer, ByRef ModNum() As Integer) As Integer()
        Dim ModT() As Integer
        Dim One() As Integer
        Dim Zero() As Integer
        Dim Two() As Integer
        Dim NumX() As Integer
        Dim NumZ() As Integer
        Dim NumY() As Integer
        '声明变量
        ReDim ModT(0)
        ReDim Zero(0)
        ReDim One(0)
        ReDim Two(0)
        Zero(0) = 0
        One(0) = 1
        Two(0) = 2
        NumY = NumT
        NumX = Num1
        ReDim NumZ(0)
        NumZ(0) = 1
        ' Square-and-multiply. An even exponent squares the base mod ModNum and halves the
        ' exponent; an odd one multiplies the accumulator by the base and subtracts 1. For 3^5 mod
        ' 7: Z=3 with Y=4, X=2 with Y=2, X=4 with Y=1, Z=12 mod 7=5 with Y=0, giving 5.
        Do While (ArrMt(NumY, Zero))
            ' Since 4096 is even, the parity of the whole number equals the parity of its lowest
            ' limb.
            If NumY(0) Mod 2 = 0 Then
                NumX = ArrMutMod(NumX, NumX, ModNum)
                NumY = ArrDIV(NumY, Two, ModT)
            Else
                NumZ = ArrMutMod(NumZ, NumX, ModNum)
                NumY = ArrSBB(NumY, One)
            End If
        Loop
        ArrMiMod = NumZ
    End Function

    ''' <summary>
    ''' Copies limbs 0..L1 of Num1 into Num2. An array passed ByVal still refers to the caller's
    ''' array, so these writes land in the caller's destination. No return value is set, so it
    ''' returns 0.
    ''' </summary>
    Public Function IntegerToInteger(ByRef Num1() As Integer, ByVal Num2() As Integer, ByVal L1 As Integer) As Integer
        Dim j As Integer
        For j = 0 To L1
            Num2(j) = Num1(j)
        Next
    End Function

    ''' <summary>
    ''' Returns True only when Num1 is strictly greater. Limb count decides first, which assumes
    ''' neither array has zero high limbs; identical arrays fall through with the default False.
    ''' </summary>
    Private Function ArrMt(ByRef Num1() As Integer, ByVal Num2() As Integer) As Boolean
        '************************************************************
        Dim i As Integer
        Dim LN1 As Integer
        Dim LN2 As Integer

        LN1 = UBound(Num1)
        LN2 = UBound(Num2)
        ''1.比较最高有效位，即位数
        If LN1 > LN2 Then
            ArrMt = True
            Exit Function
        ElseIf LN2 > LN1 Then
            ArrMt = False
            Exit Function
        End If
        '2.假定位数相同，从高位至低位依次比较
        For i = LN1 To 0 Step -1
            If Num1(i) > Num2(i) Then
                ArrMt = True
                Exit For
            ElseIf Num1(i) < Num2(i) Then
                ArrMt = False
                Exit For
            End If
        Next
    End Function

    ''' <summary>
    ''' True only for the single-limb value 0.
    ''' </summary>
    Private Function ArrIs0(ByRef Num1() As Integer) As Boolean
        '************************************************************
        If UBound(Num1) = 0 And Num1(0) = 0 Then
            ArrIs0 = True
        Else
            ArrIs0 = False
        End If
    End Function

    Public Function ArrDelSpace(ByRef Num() As Integer) As Boolean
        '************************************************************
        Dim j As Integer
        Dim N4 As Integer
        ' Finds the highest nonzero limb and trims the caller's array to it. An all-zero array
        ' keeps N4 at 0 and shrinks to one limb.
        For j = UBound(Num) To 0 Step -1
            If Num(j) > 0 Then
                N4 = j
                Exit For
            End If
        Next
        ReDim Preserve Num(N4)
        ArrDelSpace = True
    End Function

    Public Function HexToArr(ByVal Str As String) As Integer()
        '消除Str位数模3余数，使Str位数可被3整除
        Dim kk As Integer
        kk = Len(Str) Mod 3
        Dim Result() As Integer
        Dim Ls As String
        ' Zeros are prefixed so the length is a multiple of 3, letting every group of three hex
        ' digits become one 12-bit limb from 0 to 4095.
        If kk = 0 Then
            Ls = Str
        Else
            Ls = StrDup(3 - kk, "0") & Str
        End If
        'a(0)存低12位,a(1)存次低12位...
        kk = Len(Ls) / 3
        ReDim Result(kk - 1)
        Dim jj As Integer
        For jj = 0 To kk - 1
            ' Limb jj is read from the right end of Ls. For "1ABCD", padded to "01ABCD": limb 0 is
            ' "BCD" from position 4 and limb 1 is "01A" from position 1.
            Result(jj) = Val("&H" & Mid(Ls, kk * 3 - jj * 3 - 2, 3) & "&")
        Next
        HexToArr = Result
    End Function

    Public Function ArrToHex(ByRef Num() As Integer) As String
        '************************************************************
        Dim hh As Integer
        Dim jj As Integer
        Dim tmp As String
        ArrToHex = ""
        ' Every limb below the top is padded to three hex digits and prepended. The top limb is
        ' written without padding, so [&HBCD, &H1A] gives "1ABCD" with no leading zeros, matching
        ' HexToArr's input.
        jj = UBound(Num) - 1
        For hh = 0 To jj
            tmp = Hex(Num(hh))
            tmp = StrDup(3 - Len(tmp), "0") & tmp '原字串不足3个字符的前面用"0"补全
            ArrToHex = tmp & ArrToHex '高位串总是接在低位串左面
        Next
        ArrToHex = Hex(Num(jj + 1)) & ArrToHex
    End Function
End Module
End Namespace
