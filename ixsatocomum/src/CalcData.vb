Imports System.Globalization

Public Module CalcData
    Public Function Get_Idade(ByVal Data_Nascimento As String, Optional ByVal DataHoje As Date = Nothing) As String
        ' A Date parameter cannot be null, so its default of Nothing is 01/01/0001. Passing that
        ' date explicitly is also treated as today.
        If DataHoje = Nothing Then
            DataHoje = Now.Date ' Assume today's date as date of host.
        End If
        Dim DataNasc As Date = Get_New_Format_Date(Data_Nascimento)
        Dim dDia As Integer = DataNasc.Day
        Dim dMes As Integer = DataNasc.Month
        Dim dAno As Integer = DataNasc.Year

        Dim hDia As Integer = DataHoje.Day
        Dim hMes As Integer = DataHoje.Month
        Dim hAno As Integer = DataHoje.Year

        Dim Idade_Ano As Integer = hAno - dAno
        Dim Idade_Mes As Integer

        Dim Idade_Ajuste As Integer
        Dim Idade_Str As String

        ' Tendo o mes e o ano, verifica se sao menores que hoje
        ' Caso seja, decremento 1 ano ao calculo da idade.

        If hMes < dMes Then
            Idade_Ajuste = Idade_Ajuste + 1
            Idade_Ano = Idade_Ano - 1
        End If

        ' Caso os meses sejam os correntes do ano. verifica se o dia é menor que hoje
        ' Caso seja, decremento 1 ano ao calculo da idade.

        If hMes = dMes And hDia < dDia Then
            Idade_Ajuste = Idade_Ajuste + 1
            Idade_Ano = Idade_Ano - 1
        End If

        ' The result is "count;unit;label" separated by semicolons. Callers split on ";" to read
        ' the number and the singular or plural word.
        If Idade_Ano > 1 Then
            Idade_Str = Idade_Ano & ";ano;anos"
        ElseIf Idade_Ano = 1 Then
            Idade_Str = Idade_Ano & ";ano;ano"
        Else
            ' This branch runs when the age is under one year. Example: born 15/11/2023 and today
            ' 10/02/2024 gives 2 - 11 = -9, then -10 because day 10 is before day 15, then +12 =
            ' 2, which returns "2;mes;meses".
            Idade_Mes = hMes - dMes
            If hDia < dDia Then Idade_Mes = Idade_Mes - 1
            If Idade_Mes < 0 Then Idade_Mes = Idade_Mes + 12
            If Idade_Mes > 1 Then
                Idade_Str = Idade_Mes & ";mes;meses"
            Else
                ' Both 0 and 1 month use the singular label.
                Idade_Str = Idade_Mes & ";mes;mes"
            End If
        End If

        Return Idade_Str

    End Function

    'Conta a quantidade de dias, com excessao dos sabados e domingos entre duas datas
    Public Function Days_WeekendLess(ByVal Data1 As Date, ByVal Data2 As Date, ByRef DayWeekend As Integer) As Integer

        Dim i As Integer
        Dim Tam As Integer
        Dim Day As DayOfWeek
        DayWeekend = 0
        Days_WeekendLess = 0

        If Data1 > Data2 Then
            ' Days drops any leftover hours, so a difference of less than 24 hours counts as 0
            ' days.
            Tam = Data1.Subtract(Data2).Days
        Else
            Tam = Data2.Subtract(Data1).Days
        End If

        ' The range runs from the earlier date up to the later one. The earlier day is counted and
        ' the later day is not, so argument order does not matter. Example: Monday to the next
        ' Monday gives 5 weekdays and DayWeekend = 2.
        For i = 0 To Tam - 1
            If Data1 > Data2 Then
                Day = Data2.AddDays(i).DayOfWeek
            Else
                Day = Data1.AddDays(i).DayOfWeek
            End If
            If Day <> DayOfWeek.Sunday And Day <> DayOfWeek.Saturday Then
                Days_WeekendLess = Days_WeekendLess + 1
            Else
                DayWeekend = DayWeekend + 1
            End If
        Next

    End Function

    Public Function Get_New_Format_Date(ByVal dt As String) As Date
        Dim ptBR As New CultureInfo("pt-BR")

        ' Parsing uses the pt-BR format, so "05/04/2011" is 5 April. Text that cannot be parsed
        ' throws a FormatException.
        Return Date.Parse(dt, ptBR.DateTimeFormat)
    End Function
    '====================================================================================================
    ' Retorna a próxima data válida, somando meses (mesesASomar) a uma dada data (dataOriginal).
    ' Ex.:
    '   P/ dataOriginal = 31/03/2007 e mesesASomar = 1: Resultado = 30/04/2007 (último dia de abr 2007)
    '   P/ dataOriginal = 31/08/2007 e mesesASomar = 1: Resultado = 30/09/2007 (último dia de set 2007)
    Public Function RetornarProximaDataValida(ByVal dataOriginal As DateTime, ByVal mesesASomar As Integer) As DateTime
        Dim dia As Integer = dataOriginal.Day
        Dim mes As Integer = dataOriginal.Month
        Dim ano As Integer = dataOriginal.Year

        mes = mes + mesesASomar
        While mes > 12
            mes = mes - 12
            ano = ano + 1
        End While

        ' February must be clamped before the 30-day check below. Otherwise a day of 29 to 31
        ' could produce an invalid 30 February. Example: 31/01/2007 plus 1 month gives 28/02/2007.
        If mes = 2 AndAlso dia > 28 Then
            If (ano Mod 4) = 0 Then
                dia = 29
            Else
                dia = 28
            End If
        End If

        ' Only a day of 31 can exceed a 30-day month, so it is reduced to 30.
        If dia > 30 Then
            Select Case mes
                Case 2, 4, 6, 9, 11
                    dia = 30
            End Select
        End If

        Return New Date(ano, mes, dia)
    End Function
    '====================================================================================================
    ' Retorna a data sem o fuso horário (20110419 23:00:00-02:00 -> 19/04/2011 | 20110503 23:00:00-02:00 -> 04/05/2011)
    Public Function RetornarDataSemFusoHorario(ByVal strData As String) As DateTime
        ' Text that is empty or shorter than 10 characters returns DateTime.MinValue.
        If String.IsNullOrEmpty(strData) OrElse strData.Length < 10 Then Return DateTime.MinValue
        ' Only this exact offset text moves the date one day forward. Any other time or offset
        ' keeps the date as written.
        If strData.Contains("23:00:00-02:00") Then
            Return conversao.StrToDateDef(strData.Substring(0, 10), DateTime.MinValue).AddDays(1).Date
        Else
            Return conversao.StrToDateDef(strData.Substring(0, 10), DateTime.MinValue).Date
        End If
    End Function
    '====================================================================================================
    Public Function GerarDataRetorno(ByVal dataChave As String) As Date
        ' dataChave must be in the yyyyMMdd form produced by GerarDataChave. Shorter text throws
        ' ArgumentOutOfRangeException.
        Dim ano As String = dataChave.Substring(0, 4)
        Dim mes As String = dataChave.Substring(4, 2)
        Dim dia As String = dataChave.Substring(6, 2)
        Return New Date(ano, mes, dia)
    End Function
    Public Function GerarDataChave(ByVal Data As Date) As String
        Return Format(Data, "yyyyMMdd")
    End Function
#Region " Retornar Idade "

#Region " Retornar_Idade "

    ''' <summary>
    ''' Retorna a idade de uma pessoa em ano(s) ou mes(es)
    ''' </summary>
    ''' <param name="Data_Nascimento">data de nascimento da pessoa no formato dd/mm/aaaa</param>
    Public Function Retornar_Idade(ByVal Data_Nascimento As String) As String

        Dim dDia As Integer
        Dim dMes As Integer
        Dim dAno As Integer

        Dim hDia As Integer
        Dim hMes As Integer
        Dim hAno As Integer

        Dim Idade_Ano As Integer
        Dim Idade_Mes As Integer

        Dim Idade_Ajuste As Integer
        Dim Idade_Str As String

        Dim DataNasc As Date = Retornar_New_Format_Date(Data_Nascimento)

        dDia = DataNasc.Day
        dMes = DataNasc.Month
        dAno = DataNasc.Year

        hDia = Now.Day
        hMes = Now.Month
        hAno = Now.Year

        Idade_Ano = hAno - dAno

        ' Tendo o mes e o ano, verifica se sao menores que hoje
        ' Caso seja, decremento 1 ano ao calculo da idade.

        If hMes < dMes Then
            Idade_Ajuste = Idade_Ajuste + 1
            Idade_Ano = Idade_Ano - 1
        End If

        ' Caso os meses sejam os correntes do ano. verifica se o dia é menor que hoje
        ' Caso seja, decremento 1 ano ao calculo da idade.

        If hMes = dMes And hDia < dDia Then
            Idade_Ajuste = Idade_Ajuste + 1
            Idade_Ano = Idade_Ano - 1
        End If

        If Idade_Ano > 1 Then
            Idade_Str = Idade_Ano & ";ano;anos"
        ElseIf Idade_Ano = 1 Then
            Idade_Str = Idade_Ano & ";ano;ano"
        Else
            Idade_Mes = hMes - dMes
            If hDia < dDia Then Idade_Mes = Idade_Mes - 1
            If Idade_Mes < 0 Then Idade_Mes = Idade_Mes + 12
            If Idade_Mes > 1 Then
                Idade_Str = Idade_Mes & ";mes;meses"
            Else
                Idade_Str = Idade_Mes & ";mes;mes"
            End If
        End If

        Return Idade_Str

    End Function

#End Region

#Region " Retornar_New_Format_Date "

    ''' <summary>
    ''' Altera o formato de uma data de acordo com a culture des de entrada
    ''' </summary>
    ''' <param name="dt">data no formato de saida</param>
    '''<returns>data no formato de entrada</returns> 
    Public Function Retornar_New_Format_Date(ByVal dt As String) As Date
        Dim ptBR As New CultureInfo("pt-BR")

        Return Date.Parse(dt, ptBR.DateTimeFormat)
    End Function

#End Region

#End Region

End Module
