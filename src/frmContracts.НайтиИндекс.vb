' Finds and selects the first row of dtGrid whose forestry code, local forestry name, tract,
' quarter and allotment cells equal the given strings, plus either the object code or the species
' code depending on md. Returns True only when a row was selected, and False on no match or any
' exception.
Partial Public Class frmContracts
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' md "1" matches cdObj against КодОбъектаЛС and ignores cdWood; any other md matches cdWood
    ''' against КодПороды and ignores cdObj.
    ''' </summary>
    Public Function m_найтиИндекс(ByVal md As String, ByVal cdLes As String, ByVal cdObj As String, ByVal cdWood As String, ByVal sUchLes As String, ByVal sUr As String, ByVal sQu As String, ByVal sWd As String) As Boolean
        Try
            ' Stays -1 when nothing matches: the selection is then left as it is and the function
            ' returns False.
            Dim ind As Integer = -1

            If md = "1" Then
                ' And does not short-circuit, so every listed cell of every row is read, and a
                ' cell whose Value is Nothing throws, making the function return False.
                Dim r = From row In dtGrid.Rows.Cast(Of DataGridViewRow)() Where (row.Cells("КодЛесничества").Value.ToString = cdLes) And (row.Cells("КодОбъектаЛС").Value.ToString = cdObj) And (row.Cells("НаименованиеУчЛесничества").Value.ToString = sUchLes) And (row.Cells("Урочище").Value.ToString = sUr) And (row.Cells("Квартал").Value.ToString = sQu) And (row.Cells("Выделы").Value.ToString = sWd)
                Select row.Index
                ' When several rows match, the one with the lowest index is taken.
                If r.Count > 0 Then
                    ind = r(0)
                End If
            Else
                Dim r = From row In dtGrid.Rows.Cast(Of DataGridViewRow)() Where (row.Cells("КодЛесничества").Value.ToString = cdLes) And (row.Cells("КодПороды").Value.ToString = cdWood) And (row.Cells("НаименованиеУчЛесничества").Value.ToString = sUchLes) And (row.Cells("Урочище").Value.ToString = sUr) And (row.Cells("Квартал").Value.ToString = sQu) And (row.Cells("Выделы").Value.ToString = sWd)
                Select row.Index
                If r.Count > 0 Then
                    ind = r(0)
                End If
            End If
            If ind < 0 Then Return False
            ' Clearing first leaves only the found row selected.
            dtGrid.ClearSelection()
            dtGrid.Rows(ind).Selected = True
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
End Class
