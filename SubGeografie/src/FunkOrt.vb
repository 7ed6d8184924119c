Imports FenvaLin
Imports FenvaLin.Server
Imports OleDb
Imports System.Collections.SortedList '17-09-19

Public Class FunkOrt

Private DBOrt As New FenvaLin.Server.DB_Daten.Ort
Private smFunk As New FenvaLin.Server.Simulator.SmFunktionen

Private _PosLg As Int32
Private _PosBr As Int32

Public Property PosLg() As Int32
    Get
        Return _PosLg
    End Get
    Set(ByVal Value As Int32)
        _PosLg = Value
    End Set
End Property

Public Property PosBr() As Int32
    Get
        Return _PosBr
    End Get
    Set(ByVal Value As Int32)
        _PosBr = Value
    End Set
End Property

''' <summary>
''' Converts a DMS position to metres: longitude from the 0° meridian, latitude relative to 50°
''' north.
''' </summary>
Public Sub AbstandBerechnen(ByVal LgG As Integer, ByVal LgM As Integer, ByVal LgS As Integer, _
                            ByVal BrG As Integer, ByVal BrM As Integer, ByVal BrS As Integer)

  Dim Grad As Single
  Dim Anteil As Double
  Dim KorrektFaktor As Integer

  ' Longitude in arc minutes; 1852 m per minute is exact only for latitude, so longitude is scaled
  ' by Anteil below.
  Grad = LgG * 60 + LgM + LgS / 60
  KorrektFaktor = 1852
  ' Korrektur des Längengradwertes in der Weise vornehmen, dass KorrektFaktor als Umrechnungsfaktor in (m)
  ' verwendet wird. Dazu muss wegen der konvergenz der Meridiane ein BreitenAbhängiger Faktor in die Berechnung mit
  ' einfließen. Er wird durch den "Anteil Meridiane" repräsentiert.
  ' Anteil Meridiane auf Grobraster der Br = 1 Grad : Br 41: 0,755   42: 0,743   43: 0,731   44: 0,719   45: 0,707
  '                                                  46: 0,695   47: 0,682   48: 0,669   49: 0,656   50: 0,643
  '                                                  51: 0,629   52: 0,616   53: 0,602
  ' d.h. es werden für die vorgegebenen Breitengrade die entsprechende Anteil-Korrekturwerte verwendet. Die BREITEN-Minuten werden
  ' mit dem Faktor 0,013 berücksichtigt. Die LÄNGEN-Minuten müssen entsprechend dem Anteil auf 60 verlängert werden
  ' STAND 10-11-19 03:35
  Select Case BrG

      ' Anteil approximates cos(latitude); outside 41..52 it is extrapolated linearly, e.g. BrG 40
      ' gives 0.766.
      Case Is < 41
          Anteil = 0.755 - (BrG - 41) * 0.011
      Case 41
          Anteil = 0.755
      Case 42
          Anteil = 0.743
      Case 43
          Anteil = 0.731
      Case 44
          Anteil = 0.719
      Case 45
          Anteil = 0.707
      Case 46
          Anteil = 0.695
      Case 47
          Anteil = 0.682
      Case 48
          Anteil = 0.669
      Case 49
          Anteil = 0.656
      Case 50
          Anteil = 0.643
      Case 51
          Anteil = 0.629
      Case 52
          Anteil = 0.616
      Case Is > 52
          Anteil = 0.616 - (BrG - 52) * 0.014

  End Select

  ' Interpolates within the degree, e.g. 45°30' gives 0.707 - 0.0065 = 0.7005.
  Anteil -= 0.013 * BrM / 60


  ' Example: 7°0'0" E at 45°30' gives 420 * 1852 * 0.7005 = 544877 m.
  _PosLg = CInt(Grad * KorrektFaktor * Anteil)
  ' Negative south of 50°, e.g. 45°30' gives -270 min, -500040 m.
  Grad = (BrG - 50) * 60 + BrM + BrS / 60
  _PosBr = CInt(Grad * KorrektFaktor)
End Sub

' Liefert Orte zu einer Zentralen Koordinate, die in einem bestimmten Abstand von ihr um eine Grunddistanz liegen
' Orte sind in Ortsland "USA" und "ALT" (Altname)  werden werden nicht berücksichtigt
' Ort wird in eine SortedList eingetragen mit "Ausdehnungsfahktor"(linke Größe) als ItemIndex,
'
' Hinweis: Es wird DB-Dtensteuerung verwendet, die parallel in dieser Methode nicht mehrfach ausgeführt
'          werden kann, sondern der ganze Aufruf dieser Methode hintereinander erfolgen muss.
'
Public Function SelectOrte(ByVal conn As OleDb.OleDbConnection, ByVal trans As OleDb.OleDbTransaction, _
      ByVal PosLgMitte As Int32, ByVal PosBrMitte As Int32, ByVal AbstandLg As Single, ByVal AbstandBr As Single) As SortedList

  Dim slTemp As New SortedList

  ' Small search windows are widened (x5/x7, then x1.5/x2); from 6000 on they are used unchanged.
  If AbstandLg < 3000 Then
      AbstandLg *= 5
      AbstandBr *= 7
  Else
      If AbstandLg < 6000 Then
          AbstandLg *= 1.5
          AbstandBr *= 2
      End If
  End If

  slTemp.Clear()

  DBOrt.SelAllByKoord(conn, trans, PosLgMitte, PosBrMitte, CInt(AbstandLg), CInt(AbstandBr))
  While DBOrt.readNextAll()
      ' Filtern auf Länder USA und ALTNAME(ist nicht auffindbar unter 'Name', aber Endung 'ALT' beim Namen)
      If DBOrt.Name.Length >= 3 Then ' Ist auszuschließen über SQL-select nicht möglich
          If Not DBOrt.Name.Substring(DBOrt.Name.Length - 3, 3) = "ALT" Then
              ' Key sorts the largest Ausdehnung first; the OrtId fraction keeps keys distinct,
              ' e.g. Ausdehnung 5, OrtId 1234 gives -4.998766.
              slTemp.Add(0 - DBOrt.Ausdehnung + DBOrt.OrtId / 1000000.0, DBOrt.OrtId)
          End If
      End If
  End While
  DBOrt.Abschließen(False)

  Return (slTemp)
End Function


' Liefert aus einer Liste  (slOrteFrei) von Orten die den Orten einer anderen Liste (slOrteSperr) mit freier Flugfahrt ist,
' als KistenOrt den Mittelwert-Ort
Public Function MittlererOrt(ByVal conn As OleDbConnection, ByVal trans As OleDbTransaction, ByVal slOrteFrei As SortedList, ByVal slOrteSperr As SortedList, _
                             ByVal PosMiLg As Long, ByVal PosMiBr As Long) As Long
  Dim MinAbst As Long = 999999
  Dim AbstBis As Long

  Dim Sperr As Boolean

  ' Returns 0 when every place is blocked or no distance is below 999999.
  For ic As Integer = 0 To slOrteFrei.Count - 1  ' KistenOrte
      Sperr = False
      For ib As Integer = 0 To slOrteSperr.Count - 1 ' UngültigOrte
          ' Object comparison, so IDs match by value.
          If slOrteFrei.GetByIndex(ic) = slOrteSperr.GetByIndex(ib) Then
              Sperr = True
          End If
      Next
      If Not Sperr Then
          DBOrt.SelAllById(conn, trans, CLng(slOrteFrei.GetByIndex(ic)))
          AbstBis = smFunk.PythAbstand(PosMiLg, DBOrt.AbstandLgGr0, PosMiBr, DBOrt.AbstandBrGr50)
          If AbstBis < MinAbst Then
              MinAbst = AbstBis
              MittlererOrt = DBOrt.OrtId
          End If
          DBOrt.Abschließen(False)
      End If
  Next
End Function

' Liefert aus einer Liste  (slOrteFrei) den Orte gelegen ist,
' als KistenOrt den Mittelwert-Ort
Public Function NaherOrt(ByVal conn As OleDbConnection, ByVal trans As OleDbTransaction, _
      ByVal slOrte As SortedList, ByVal x1 As Long, ByVal y1 As Long, _
      ByVal PosKarteLinks As Int32, ByVal PosKarteOben As Int32, ByVal Maßstab As Single) As Long

  ' Returns 0 when slOrte is empty or no distance is below 999999.
  Dim MinAbst As Double = 999999
  Dim AbstBis As Double
  Dim PosLgOrt, PosBrOrt As Int32

  For ic As Integer = 0 To slOrte.Count - 1  ' KistenOrte
      DBOrt.SelAllById(conn, trans, CLng(slOrte.GetByIndex(ic)))
      ' Koordinaten Ort berechnen
      PosLgOrt = CInt((DBOrt.AbstandLgGr0 - PosKarteLinks) * Maßstab)
      ' Reversed because latitude grows northwards while screen y grows downwards.
      PosBrOrt = CInt((PosKarteOben - DBOrt.AbstandBrGr50) * Maßstab)

      AbstBis = smFunk.PythAbstand(x1, PosLgOrt, y1, PosBrOrt)
      If AbstBis < MinAbst Then
          MinAbst = AbstBis
          NaherOrt = DBOrt.OrtId
      End If
      DBOrt.Abschließen(False)
  Next
End Function

End Class
