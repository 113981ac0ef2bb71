Public Class Eval
    Public Function Evaluate(ByVal s As String) As Double

        Try
            Dim opr() As Char '符号メモ用
            Dim num() As Double '数字メモ用

            Dim par As Integer = 0
            Dim parn As String = ""
            Dim parmemo As String = ""
            Dim parv As New Queue(Of Double) '括弧の値
            ' Only outermost groups are cut out here: par tracks depth, and a group's inner
            ' parentheses stay in parmemo so the recursive call can split them in turn.
            For i As Integer = 0 To s.Length - 1 '式を括弧分割
                Select Case s(i)
                    Case "(" '左括弧
                        par = par + 1
                        ' The "(" that opens a depth-one group is dropped, while deeper ones are
                        ' kept in parmemo as text.
                        If par < 2 Then
                        Else
                            parmemo = parmemo + "("
                        End If
                    Case ")" '右括弧
                        ' A ")" arriving with no open group means the closing brackets outnumber
                        ' the opening ones.
                        If par <= 0 Then
                            Throw New Exception("1:左括弧と右括弧の数が違います")
                        End If
                        If par >= 2 Then
                            par = par - 1
                            parmemo = parmemo + ")"
                        Else
                            par = par - 1
                            ' A group at depth one is evaluated recursively; its value is kept in
                            ' parv and a mark takes its place in the text, read back as that number.
                            ' For example "2*(1-4)" reads as "2*-3", where the "-" is a sign.
                            parn = parn + ControlChars.NullChar
                            parv.Enqueue(Evaluate(parmemo))
                            parmemo = ""
                        End If
                    Case Else
                        If par >= 1 Then
                            parmemo = parmemo + s(i)
                        Else
                            parn = parn + s(i)
                        End If
                End Select
            Next
            ' A group still open at the end of the text was never closed.
            If par >= 1 Then
                Throw New Exception("1:左括弧と右括弧の数が違います")
            End If

            s = parn

            '数字変換
            Dim mgbl As Boolean = True '前括弧用
            ' mgs counts the operators stored so far; num and opr are grown one slot at a time
            ' with ReDim Preserve.
            Dim mgs As Integer = 0 '配列数
            Dim memo As String = ""
            For i As Integer = 0 To s.Length - 1
                Select Case s(i)
                    Case "*", "/", "+", "^" '四則
                        ' mgbl is True at the start and right after each operator, so a binary
                        ' operator in either place is rejected.
                        If mgbl = True Then
                            Throw New Exception("4:符号｢" & s(i - 1) & s(i) & "｣は連続できません。")
                        End If
                        mgbl = True
                        ReDim Preserve opr(mgs)
                        ReDim Preserve num(mgs)
                        opr(mgs) = s(i)
                        num(mgs) = CDbl(memo)
                        mgs = mgs + 1
                        memo = ""
                    Case "-" '減算
                        ' A "-" where a number is expected becomes a sign on the next number, so
                        ' "3--2" stores 3, "-" and -2, and gives 5.
                        If mgbl = True Then 'マイナス符号
                            mgbl = False
                            memo = memo + "-"
                        Else '引き算
                            mgbl = True
                            ReDim Preserve opr(mgs)
                            ReDim Preserve num(mgs)
                            opr(mgs) = s(i)
                            num(mgs) = CDbl(memo)
                            mgs = mgs + 1
                            memo = ""
                        End If
                    Case ControlChars.NullChar '括弧の値
                        mgbl = False
                        ' A bracket value is turned back into text and joined to memo, so a sign
                        ' already in memo combines with it.
                        memo = memo + CStr(parv.Dequeue())
                    Case "0" To "9", "." '数字
                        mgbl = False
                        memo = memo + s(i)
                    Case Else '不明な文字
                        Throw New Exception("3:無効な文字" & ControlChars.Quote & s(i) & ControlChars.Quote & "が含まれています。")
                End Select

            Next

            ' An empty memo here means the text ended on an operator.
            If memo = "" Then
                Throw New Exception("5:符号｢" & opr(mgs - 1) & "｣で終わることはできません。")
            End If

            ' num ends one element longer than opr: opr(k) joins num(k) and num(k+1).
            ReDim Preserve num(mgs)
            num(mgs) = CDbl(memo)

            '計算者の処理
            Dim si As Integer = 0

            '累乗計算
            If New String(opr) <> New String(Nothing) Then
                ' Each pass folds num(si+1) into num(si) and drops opr(si), then retries the same
                ' index, so chains are worked left to right: "2^3^2" becomes 8^2 and then 64.
                Do
                    If opr.Length <= si Then
                        Exit Do
                    End If
                    If opr(si) = "^" Then
                        num(si) = num(si) ^ num(si + 1)
                        num = ArrayRemove(num, si + 1)
                        opr = ArrayRemove(opr, si)
                    Else
                        si = si + 1
                    End If
                Loop
            End If

            '掛け算・割り算

            If New String(opr) <> New String(Nothing) Then
                si = 0
                Do
                    If opr.Length <= si Then
                        Exit Do
                    End If
                    ' Multiplication and division share one pass, so they take equal rank left to
                    ' right: "8/2*3" gives 4 and then 12.
                    If opr(si) = "*" Then
                        num(si) = num(si) * num(si + 1)
                        num = ArrayRemove(num, si + 1)
                        opr = ArrayRemove(opr, si)
                    ElseIf opr(si) = "/" Then
                        num(si) = num(si) / num(si + 1)
                        num = ArrayRemove(num, si + 1)
                        opr = ArrayRemove(opr, si)
                    Else
                        si = si + 1
                    End If
                Loop
            End If

            '足し算・引き算

            If New String(opr) <> New String(Nothing) Then
                si = 0
                Do
                    If opr.Length <= si Then
                        Exit Do
                    End If
                    ' Only "+" and "-" remain by this pass, so one sweep leaves a single number.
                    If opr(si) = "+" Then
                        num(si) = num(si) + num(si + 1)
                        num = ArrayRemove(num, si + 1)
                        opr = ArrayRemove(opr, si)
                    ElseIf opr(si) = "-" Then
                        num(si) = num(si) - num(si + 1)
                        num = ArrayRemove(num, si + 1)
                        opr = ArrayRemove(opr, si)
                    Else
                        si = si + 1
                    End If
                Loop
            End If

            Return num(0)

        Catch ex As Exception
            ' Every failure inside the Try, including the numbered messages above and conversion
            ' errors, leaves with this one message, and the first exception is not attached.
            Throw New Exception("0:不明なエラー")
        End Try
    End Function

    ''' <summary>
    ''' Each string is evaluated in order by the single-string overload, and an error in any one of
    ''' them ends the whole call. An empty input array returns one element holding 0, because num
    ''' starts with one slot.
    ''' </summary>
    Public Function Evaluate(ByVal s() As String) As Double()
        '複数式を解く

        Dim num(0) As Double
        '数字メモ用

        For i As Integer = 0 To s.Length - 1
            ReDim Preserve num(i)
            num(i) = Evaluate(s(i))
        Next

        Return num
    End Function


    ''' <summary>
    ''' Builds an array one element shorter, copying the part before deleteIndex and then the part
    ''' after it. For [5,6,7] and index 1, renewArray has two slots and gets [5,7]. For a
    ''' one-element array the result is empty.
    ''' </summary>
    Private Function ArrayRemove(ByVal TargetArray() As Double, ByVal deleteIndex As Integer) As Double()
        Dim renewArray(TargetArray.GetUpperBound(0) - 1) As Double
        Array.Copy(TargetArray, 0, renewArray, 0, deleteIndex)
        Array.Copy(TargetArray, deleteIndex + 1, renewArray, deleteIndex, TargetArray.GetUpperBound(0) - deleteIndex)
        ' ReDim here only rebinds the local parameter, so the caller still has its own array until
        ' it assigns the result.
        ReDim TargetArray(renewArray.GetUpperBound(0)) '不要メモリの削除
        ArrayRemove = renewArray
    End Function
    ''' <summary>
    ''' Char version of the same removal, used for the operator list.
    ''' </summary>
    Private Function ArrayRemove(ByVal TargetArray() As Char, ByVal deleteIndex As Integer) As Char()
        Dim renewArray(TargetArray.GetUpperBound(0) - 1) As Char
        Array.Copy(TargetArray, 0, renewArray, 0, deleteIndex)
        Array.Copy(TargetArray, deleteIndex + 1, renewArray, deleteIndex, TargetArray.GetUpperBound(0) - deleteIndex)
        ReDim TargetArray(renewArray.GetUpperBound(0)) '不要メモリの削除
        ArrayRemove = renewArray
    End Function
End Class
