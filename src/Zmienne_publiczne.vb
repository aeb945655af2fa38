Imports System.Net.Sockets

Public Module Zmienne_publiczne
    Public Client As UdpClient
    Public FolderPlikow As String
    Public string_bazy As String
    Public Jaki_Rodzaj_programu As String
    Public RodzajProgramu_KOD As String
    Public RodzajBaz, RodzajWersja, RodzajStanowisk, RodzajOsob, RodzajPrzejsc As String
    Public Szyfr_Bazy, Szyfr_Wersja, Szyfr_Stanowisk, Szyfr_Osob, Szyfr_Przejsc, Szyfr_Jezyk As String
    Public StatusPin As String
    Public Nazwa_serwera As String
    ''' <summary>
    ''' Pads to at least two digits: 10 gives "0A", 255 gives "FF". Values above 255 and negative
    ''' Shorts give longer text.
    ''' </summary>
    Public Function Dec_Hex(ByVal Znak)
        On Error Resume Next
        Dim X As String
        X = Hex(Znak)
        If Len(X) < 2 Then X = "0" & X
        Dec_Hex = X
    End Function
    ''' <summary>
    ''' Reads upper-case hex as Hex produces it, using only the first two characters. "EB" gives
    ''' 14*16+11 = 235, and "" gives 0.
    ''' </summary>
    Public Function Hex_Dec(ByVal Znak)
        On Error Resume Next
        Dim X As Short
        Dim XX As String
        Dim Y As String
        X = 0
        If Len(Znak) > 1 Then
            XX = Mid(Znak, 1, 1)
            If XX = "A" Then XX = 10
            If XX = "B" Then XX = 11
            If XX = "C" Then XX = 12
            If XX = "D" Then XX = 13
            If XX = "E" Then XX = 14
            If XX = "F" Then XX = 15
            Y = Mid(Znak, 2, 1)
            If Y = "A" Then Y = 10
            If Y = "B" Then Y = 11
            If Y = "C" Then Y = 12
            If Y = "D" Then Y = 13
            If Y = "E" Then Y = 14
            If Y = "F" Then Y = 15
            X = XX * 16 + Y
        ElseIf Len(Znak) = 1 Then
            Y = Znak
            If Y = "A" Then Y = 10
            If Y = "B" Then Y = 11
            If Y = "C" Then Y = 12
            If Y = "D" Then Y = 13
            If Y = "E" Then Y = 14
            If Y = "F" Then Y = 15
            X = Y
        ElseIf Len(Znak) = 0 Then
            X = 0
        End If
        Hex_Dec = X
    End Function
End Module
