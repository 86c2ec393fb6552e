' Declares the controls of a Windows Forms dialog as fields and adds a helper that reads a
' positive number from free text. GetVal finds the first decimal or exponent-form number in a
' string. It falls back to a default from the caller when no number is found or the number is not
' positive.
Imports System.Text.RegularExpressions
Partial Public Class DialogSZ
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' WithEvents lets handlers in any part of this partial class attach to these controls with
    ''' Handles clauses.
    ''' </summary>
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents MaskedTextBox25 As System.Windows.Forms.MaskedTextBox
    Friend WithEvents MaskedTextBox24 As System.Windows.Forms.MaskedTextBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents CheckBox4 As System.Windows.Forms.CheckBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents TabPage8 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox10 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBox5 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox11 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox10 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox9 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox8 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox7 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox6 As System.Windows.Forms.CheckBox
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents CheckBox12 As System.Windows.Forms.CheckBox
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents CheckBox13 As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' Callers can pass raw box text along with a fallback value, eV, which is returned for
    ''' anything unusable.
    ''' </summary>
    Public Function GetVal(ByVal txt As String, ByVal eV As Single) As Single
        Dim Sval As Single = 0.0F
        Dim m As Match
        ' Matches an optional sign, optional integer digits, an optional point, required digits
        ' and an optional exponent, so ".5", "-3" and "2E+4" all qualify.
        If Regex.IsMatch(txt, "[\+-]?\d*\.?\d+(?:[Ee][\+-]?\d+)?") Then
            m = Regex.Match(txt, "[\+-]?\d*\.?\d+(?:[Ee][\+-]?\d+)?")
            ' Group "0" is the whole match, and Val reads "." as the decimal separator whatever
            ' the culture. For example, "w=12.5mm" gives 12.5.
            Sval = CSng(Val(m.Groups("0").Value))
        End If
        ' For example, "-3" parses to -3 and text without digits leaves 0, so both return eV.
        If Sval <= 0.0F Then Sval = eV
        Return Sval
    End Function
End Class
