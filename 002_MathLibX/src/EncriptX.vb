Partial Public Class EncriptX

    Public Sub New()
        MyBase.New()

        'Cet appel est requis par le Concepteur de composants.
        InitializeComponent()

    End Sub

    Private Sub UserControl1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
    Public Function encrypt(ByVal Password As String, ByRef stringdata As String, ByVal forward As Boolean) As Boolean
        On Error GoTo 10
        Dim comments As String, encryptedstring As String, encDstring As String, workingstring As String
        Dim index As Long, rnd2 As Long, ascint As Long, correction As Long
        Dim strchar As String
        Dim asccap As Integer
        Dim asccorrect As Long
        Dim frac As Single
        Dim fndrnd As Single
        Dim prcntrndintrvl As Integer ' highest random set range percentage

        ' SET COMMON VARIABLES
        encrypt = False
        encryptedstring = ""

        asccap = 255
        prcntrndintrvl = 200


        'Use Password to determine random sequence
        correction = 0
        For index = 1 To Len(Password) ' add the total ascii values of the password characters
            comments = ""
            comments = Mid$(Password, index, 1)
            correction = correction + Asc(comments)
        Next index
        ' Initialize the random-number generator with the last found random number using negative correction
        fndrnd = Rnd(-1 * correction)
        Randomize(correction) ' forces reseeding of the generator.
        If forward = True Then
            workingstring = Password & stringdata
        Else
            workingstring = stringdata
        End If

        If forward = False Then
            'first test if same password is entered
            encDstring = ""
            For index = 1 To Len(Password)
                rnd2 = (Rnd * prcntrndintrvl)
                strchar = Mid$(workingstring, index, 1)
                ascint = Asc(strchar)
                ascint = ascint - rnd2
                If ascint < 0 Then ascint = ascint + asccap + 1
                If ascint > asccap Then ascint = ascint - asccap - 1
                strchar = (Chr(ascint))
                encDstring = encDstring & strchar
            Next index
            If StrComp(Password, encDstring, 1) <> 0 Then
                Exit Function
            End If
        End If

        encryptedstring = ""
        If forward = True Then
            asccorrect = 1
        Else
            asccorrect = Len(Password) + 1
        End If
        For index = asccorrect To Len(workingstring)
            rnd2 = (Rnd * prcntrndintrvl)
            strchar = Mid$(workingstring, index, 1)
            ascint = Asc(strchar)
            If forward = True Then
                ascint = ascint + rnd2
            Else
                ascint = ascint - rnd2
            End If
            ' Codes wrap over all 256 values, so 255 and 0 stay apart.
            If ascint < 0 Then ascint = ascint + asccap + 1
            If ascint > asccap Then ascint = ascint - asccap - 1
            strchar = (Chr(ascint))
            encryptedstring = encryptedstring & strchar
        Next index
        stringdata = encryptedstring
        encrypt = True

        Exit Function
10:
    End Function

End Class
