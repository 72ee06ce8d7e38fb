''' <summary>
''' Sets the captions of a form's three action controls (close after saving, save and enter the next
''' house, close without saving) to overwrite wording for VarID 1 or register wording for VarID 0.
''' The button version also takes a PatternID that picks padded or plain captions, while the menu
''' version sets plain captions only. Both only change the Text of the controls passed in and never
''' assign a return value.
''' </summary>
Public Class InitialValues_ButtonName
    '++++++++++++++++++++++++++++++
    '大ボタン
    Shared Function VarButtonNameDesignationConversion(ByVal VarID As Integer, ByVal PatternID As Integer, ByVal BtnName_Register As System.Windows.Forms.Button, ByVal BtnName_NextRegister As System.Windows.Forms.Button, ByVal BtnName_End As System.Windows.Forms.Button)
        ' Any VarID other than 0 or 1 matches no case, so all three button captions stay as they
        ' were.
        Select Case VarID
            Case 1 '上書

                Select Case PatternID
                    ' The full-width spaces are part of the caption text and decide where the
                    ' caption wraps on a narrow button.
                    Case 1
                        BtnName_Register.Text = "上書きして　　　閉じる"
                        BtnName_NextRegister.Text = "上書きして次の家を　　入力"
                        BtnName_End.Text = "上書きしないで　　閉じる"
                    ' Every PatternID other than 1, including 0 and negative values, gets the
                    ' unpadded captions.
                    Case Else
                        BtnName_Register.Text = "上書きして閉じる"
                        BtnName_NextRegister.Text = "上書きして次の家を入力"
                        BtnName_End.Text = "上書きしないで閉じる"
                End Select

            ' This branch repeats the overwrite branch with 登録 in place of 上書き, so caption edits
            ' need making in both.
            Case 0 '登録
                Select Case PatternID
                    Case 1
                        BtnName_Register.Text = "登録して　　　閉じる"
                        BtnName_NextRegister.Text = "登録して次の家を　　入力"
                        BtnName_End.Text = "登録しないで　　閉じる"
                    Case Else
                        BtnName_Register.Text = "登録して閉じる"
                        BtnName_NextRegister.Text = "登録して次の家を入力"
                        BtnName_End.Text = "登録しないで閉じる"
                End Select
        End Select
    End Function

    '+++++++++++++++++++++++++++++++++
    '小ボタン
    Shared Function VarMenuItemNameDesignationConversion(ByVal VarID As Integer, ByVal BtnName_Register As System.Windows.Forms.MenuItem, ByVal BtnName_NextRegister As System.Windows.Forms.MenuItem, ByVal BtnName_End As System.Windows.Forms.MenuItem)
        ' Menu items get the unpadded captions only; any VarID other than 0 or 1 leaves them
        ' unchanged.
        Select Case VarID
            Case 1 '上書

                '現状不要
                BtnName_Register.Text = "上書きして閉じる"
                BtnName_NextRegister.Text = "上書きして次の家を入力"
                BtnName_End.Text = "上書きしないで閉じる"

            Case 0 '登録

                '現状不要
                BtnName_Register.Text = "登録して閉じる"
                BtnName_NextRegister.Text = "登録して次の家を入力"
                BtnName_End.Text = "登録しないで閉じる"


        End Select
    End Function
End Class
