' Runs a registration check on two numbers kept through GetSetting/SaveSetting, a seed under Ran1
' and a key under Ran2, which RootX.RegKey writes. registercheck passes only when the repeatable
' value getrandom derives from the stored seed equals the stored key.
Imports System.Math
Imports Microsoft.VisualBasic

Module Module1
    Public iseed As Long

    ''' <summary>
    ''' Rnd with a negative argument reseeds from it, so one negative seed always gives the same
    ''' value. A nonnegative seed reseeds from the timer instead. The result is scaled to 0 through
    ''' 53358 and rounded by CLng.
    ''' </summary>
    Public Function getrandom(ByVal iseed As Long) As Long
        Dim R As Single
        If iseed >= 0 Then
            Randomize()
            R = Rnd() * 53358
        Else
            R = Rnd(iseed) * 53358
        End If
        getrandom = CLng(R)
    End Function

    Public Sub popupwarning(ByVal iseed As Long)
        On Error GoTo endpoint
        Exit Sub
endpoint:
    End Sub

    Public Function registercheck(ByVal designmode As Boolean, ByRef delta As Long) As Boolean
        Dim s As Date
        Dim var As VariantType
        Dim iseed2 As Long
        s = Now
        var = CInt(GetSetting("NCS3", "Ran1", "Number", 0))
        If IsNumeric(var) Then
            iseed = CInt(var)
        Else
            iseed = 0
        End If
        var = CInt(GetSetting("NCS3", "Ran2", "Number", 0))
        If IsNumeric(var) Then
            iseed2 = CInt(var)
        Else
            iseed2 = -1
        End If

        ' In design mode with no stored seed, a timer-based seed is saved and the check returns
        ' False.
        If iseed = 0 And designmode Then
            iseed = getrandom(&HA)
            SaveSetting("NCS3", "Ran1", "Number", iseed)
            registercheck = False
            Exit Function
        End If
        If iseed <> 0 And Not designmode Then
            ' On a mismatch, delta reports which of seeds iseed+1 to iseed+4 reproduces the key,
            ' with the highest matching offset winning, or 0 if none does.
            If getrandom(-iseed) <> iseed2 Then
                delta = 0
                If getrandom(-(iseed + 1)) = iseed2 Then
                    delta = 1
                End If
                If getrandom(-(iseed + 2)) = iseed2 Then
                    delta = 2
                End If
                If getrandom(-(iseed + 3)) = iseed2 Then
                    delta = 3
                End If
                If getrandom(-(iseed + 4)) = iseed2 Then
                    delta = 4
                End If
                registercheck = False
                Exit Function
            End If
            registercheck = True
            Exit Function
        End If
        registercheck = True
    End Function

End Module
