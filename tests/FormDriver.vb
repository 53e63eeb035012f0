Imports System.Reflection
Imports DPM60_win

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives Form1 as a user does: the form is shown, and its file dialogs and message boxes are
''' answered when they come up.
''' </summary>
Module FormDriver
    Function StartForm() As Form1
        Dim f As New Form1
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    ''' <summary>
    ''' Runs action and answers the first modal dialog that it shows. Returns the dialog's text and
    ''' message, or Nothing when no dialog came up.
    ''' </summary>
    Function WithDialog(action As Action, answer As Action(Of Form)) As String
        Dim seen As String = Nothing
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               For Each d As Form In Application.OpenForms
                                   If d.Modal Then
                                       t.Stop()
                                       seen = d.Text & vbLf & String.Join(vbLf, d.GetType().GetFields(BindingFlags.NonPublic Or BindingFlags.Instance).Where(Function(fi) fi.FieldType Is GetType(String)).Select(Function(fi) CStr(fi.GetValue(d))))
                                       answer(d)
                                       Exit For
                                   End If
                               Next
                           End Sub
        t.Start()
        action()
        t.Dispose()
        Return seen
    End Function

    Sub ClickOk(d As Form)
        CType(d.AcceptButton, Button).PerformClick()
    End Sub

    ''' <summary>Types path as the file name in a file dialog and accepts it.</summary>
    Function ChooseFile(path As String) As Action(Of Form)
        Return Sub(d)
                   d.Controls.OfType(Of ComboBox).First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = path
                   ClickOk(d)
               End Sub
    End Function

    ''' <summary>The set-mode combo under the label titled title.</summary>
    Function Setting(f As Form1, title As String) As ComboBox
        Dim lbl = f.TabSettings.Controls.OfType(Of Label).First(Function(l) l.Text.Trim() = title)
        Return f.TabSettings.Controls.OfType(Of ComboBox).First(Function(c) c.Left = lbl.Left AndAlso c.Top = lbl.Top + 15)
    End Function

    Function Settings(f As Form1) As ComboBox()
        Return f.TabSettings.Controls.OfType(Of ComboBox).ToArray()
    End Function

    ''' <summary>The 送信出力設定 combo, the one set-mode combo on the channel tab.</summary>
    Function PowSeparate(f As Form1) As ComboBox
        Return f.TabCH.Controls.OfType(Of ComboBox).Single()
    End Function
End Module
