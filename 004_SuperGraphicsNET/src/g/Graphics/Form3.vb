' Holds a small text-and-font holder class and part of a settings form whose captions, tooltips
' and backup choices come from localized strings looked up by key through langRM.
' Set_Controls_Language writes every caption in one pass, so calling it again after a language
' change relabels the form without rebuilding it. HeaderRecord groups header details as one value.
Option Explicit On

Imports System.Drawing.Drawing2D

Namespace g.Graphics

''' <summary>
''' Keeps the text and font given to its constructor in private fields and exposes nothing else.
''' </summary>
Class MeasureString

    Dim _font As Font
    Dim _tS_TXT As String

    Sub New(ByVal TS_TXT As String, ByVal font As Font)
        _tS_TXT = TS_TXT
        _font = font
    End Sub
End Class

End Namespace
Partial Class Form3
    Inherits System.Windows.Forms.Form

    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBox11 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox10 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox6 As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBox12 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox13 As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBox14 As System.Windows.Forms.CheckBox
    Friend WithEvents TextBox22 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox19 As System.Windows.Forms.TextBox

#Region "Variables"

    ''' <summary>
    ''' Being a Structure, a HeaderRecord is copied on assignment, so changing a copy leaves the
    ''' original untouched.
    ''' </summary>
    Public Structure HeaderRecord
        Public HCompany As String
        Public HLocation As String
        Public HOperator As String
        Public HNotes As String
        Public HDistBL As Integer
        Public HMCharge As Integer
    End Structure

#End Region

#Region "Forms/General/Misc."

    ''' <summary>
    ''' Sets captions from langRM for the current language; the backup list is filled anew.
    ''' </summary>
    Private Sub Set_Controls_Language()

        GroupBox12.Text = langRM.GetString("EN1092")
        CheckBox10.Text = langRM.GetString("EN1484")
        ' The caption joins two looked-up strings, lowercasing the second; if EN1482 gave "Save"
        ' and EN1091 gave "Notes", it would read "Save (+notes?)".
        CheckBox6.Text = (langRM.GetString("EN1482") & " (+" & LCase(langRM.GetString("EN1091")) & "?)")
        CheckBox11.Text = langRM.GetString("EN1483")

        ' CheckBox13 and CheckBox14 share one caption, each with a question mark appended.
        CheckBox13.Text = langRM.GetString("EN1086") & "?"
        CheckBox14.Text = langRM.GetString("EN1086") & "?"

        GroupBox3.Text = langRM.GetString("EN1087")
        GroupBox6.Text = langRM.GetString("EN1159")
        GroupBox5.Text = langRM.GetString("EN1084")
        GroupBox4.Text = langRM.GetString("EN1074")
        TextBox19.Text = langRM.GetString("EN1136")
        ' TextBox22 receives the same EN1091 string unchanged, while CheckBox6 shows it
        ' lowercased.
        TextBox22.Text = langRM.GetString("EN1091")

        ' General
        ToolTip1.SetToolTip(CheckBox12, "Select to use BarGraph VECTOR SUM DATA (instead of PPV).")

        TabPage1.Text = langRM.GetString("EN1320")
        TabPage2.Text = langRM.GetString("EN1064")
        TabPage3.Text = langRM.GetString("EN1066")
        TabPage5.Text = langRM.GetString("EN1386")
        TabPage6.Text = langRM.GetString("EN1240")

        ' Backup/Restore Program Settings
        '--------------------------------
        cmbBackupItems.Items.Clear()
        ' Items are cleared first, so repeated calls do not duplicate the list.
        cmbBackupItems.Items.Add(langRM.GetString("EN1179"))
        cmbBackupItems.Items.Add(langRM.GetString("EN1064"))
        cmbBackupItems.Items.Add(langRM.GetString("EN1386"))
        ' This entry is a fixed English label, unlike its localized neighbours.
        cmbBackupItems.Items.Add("Headers/Misc.")
        cmbBackupItems.Items.Add(langRM.GetString("EN1066"))
        cmbBackupItems.Items.Add(langRM.GetString("EN1320"))
        ' Showing the first entry leaves a choice displayed after the list is refilled.
        cmbBackupItems.Text = cmbBackupItems.Items(0)
        ToolTip1.SetToolTip(Button9, langRM.GetString("EN1241"))
        ToolTip1.SetToolTip(Button10, langRM.GetString("EN1242"))
        ToolTip1.SetToolTip(Button27, "Refresh drive listing")
        ToolTip1.SetToolTip(Button1, langRM.GetString("EN1183") & " (SGx1)")
        ToolTip1.SetToolTip(AddStandard, langRM.GetString("EN1431"))

    End Sub

#End Region

End Class
