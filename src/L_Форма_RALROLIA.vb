' Reads the subject code and forestry code from the first row of the Вход table, then calls the
' report routines that match the value of номерГЛР. When the forestry code is "*", a summary
' routine for the subject runs before the per-forestry routine. Otherwise only the per-forestry
' routines run. The shared connection cn is opened and closed before any report routine is called.
Partial Module L_Отчёты

    Public Sub L_Форма_RALROLIA()

        Dim sSQL As String = ""
        Dim кмнд As New OleDb.OleDbCommand
        Dim кодСубъекта As String = ""
        Dim кодЛесн As String = ""

        sSQL = "SELECT Вход.КодСубъектаРФ, Вход.КодЛесничества FROM Вход;"

        cn.ConnectionString = String.Format(strConnBD, strBD)
        cn.Open()

        кмнд = New OleDb.OleDbCommand(sSQL, cn)

        Dim раскмнд As OleDb.OleDbDataReader = кмнд.ExecuteReader

        ' Exit While stops the loop after the first row, so any further rows in Вход are ignored.
        While раскмнд.Read()

            кодСубъекта = раскмнд.Item(0)
            кодЛесн = раскмнд.Item(1)

            Exit While

        End While

        раскмнд.Close()
        cn.Close()

        ' If Вход has no rows, both codes stay empty strings, so this check also stops the report
        ' in that case.
        If кодСубъекта = "" Or кодЛесн = "" Then
            MsgBox("Не указан субъект или лесничество для формирования отчёта!!!")
            Exit Sub
        End If

        ' A value of номерГЛР not listed here matches no case, and the sub ends without building
        ' anything.
        Select Case номерГЛР

            Case "9", "9_ООПТ", "9_МО"

                ' The per-forestry routine still receives "*" as its forestry code after the
                ' summary has run.
                If кодЛесн = "*" Then
                    L_Форма_9_Свод(кодСубъекта)
                    L_Форма_9_лесн(кодСубъекта, кодЛесн)
                Else
                    L_Форма_9_лесн(кодСубъекта, кодЛесн)
                End If


            Case "15", "15_ООПТ", "15_МО"
                If кодЛесн = "*" Then
                    L_Форма_15_Свод(кодСубъекта)
                    L_Форма_15_лесн(кодСубъекта, кодЛесн)
                Else
                    L_Форма_15_лесн(кодСубъекта, кодЛесн)
                End If


            Case "16", "16_ООПТ", "16_МО"
                If кодЛесн = "*" Then
                    L_Форма_16_Свод(кодСубъекта)
                    L_Форма_16_лесн(кодСубъекта, кодЛесн)
                Else
                    L_Форма_16_лесн(кодСубъекта, кодЛесн)
                End If

            ' Form 4 runs two summary routines for "*". In both branches the order-based
            ' per-forestry routine runs before the plain one.
            Case "4"
                If кодЛесн = "*" Then
                    L_Форма_4_Свод(кодСубъекта)
                    L_Форма_4_Свод_приказ(кодСубъекта)
                    L_Форма_4_лесн_приказ(кодСубъекта, кодЛесн)
                    L_Форма_4_лесн(кодСубъекта, кодЛесн)
                Else
                    L_Форма_4_лесн_приказ(кодСубъекта, кодЛесн)
                    L_Форма_4_лесн(кодСубъекта, кодЛесн)
                End If


            Case "8"
                If кодЛесн = "*" Then
                    L_Форма_8_Свод(кодСубъекта)
                    L_Форма_8_лесн(кодСубъекта, кодЛесн)
                Else
                    L_Форма_8_лесн(кодСубъекта, кодЛесн)
                End If

            Case "14"
                If кодЛесн = "*" Then
                    L_Форма_14_Свод(кодСубъекта)
                    L_Форма_14_лесн(кодСубъекта, кодЛесн)
                Else
                    L_Форма_14_лесн(кодСубъекта, кодЛесн)
                End If

        End Select

    End Sub

End Module
