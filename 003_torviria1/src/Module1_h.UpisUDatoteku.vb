Imports System.IO
Imports Bricscad.ApplicationServices
Imports Teigha.DatabaseServices

Partial Module Module1_h

    ''' <summary>
    ''' Appends one line to the file chosen in the palette's SaveFileDialog1 and returns True. If
    ''' that file does not exist nothing is written, so the caller creates it first.
    ''' </summary>
    Public Function dodaj_upis_u_datoteku(ByVal red_teksta As String)
        If My.Computer.FileSystem.FileExists(mypalleteWD.SaveFileDialog1.FileName) = False Then Return True
        Using sw As StreamWriter = File.AppendText(mypalleteWD.SaveFileDialog1.FileName)
            sw.WriteLine(red_teksta)
        End Using
        Return True
    End Function

    ''' <summary>
    ''' Writes the record of one element of channel broj_s as ESSIMPORT reads it, the 30 ESScad
    ''' slots joined by "ß": a manhole "-R n @slots@x@y@rotation", its label
    ''' "-T n @slots@x@y@rotation@name@chainage", a pipe "-C n @slots@x1@y1@x2@y2". An element
    ''' that lies on another channel's layers (the first manhole of a branch belongs to the channel
    ''' it branches from) is written with that channel, not here.
    ''' </summary>
    Public Sub upisi_podatke_ro_ili_cijev(ByVal oib As String, ByVal broj_s As String, ByVal objid As ObjectId)
        Dim db As Database = Application.DocumentManager.MdiActiveDocument.Database
        Using tr As Transaction = db.TransactionManager.StartTransaction()
            Dim ent As Entity = tr.GetObject(objid, OpenMode.ForRead)
            Dim lejer_kanala As String = "TELVILIO_KANAL_" & broj_s
            If ent.Layer <> lejer_kanala And Not ent.Layer.StartsWith(lejer_kanala & "_") Then Return
            Dim polja As String = String.Join("ß", esscad_polja(ent), 1, 30)
            Dim pocetak As String = " " & broj_s & " " & "@" & polja & "@"
            If TypeOf ent Is Line Then
                Dim cijev As Line = ent
                dodaj_upis_u_datoteku("-C" & pocetak & cijev.StartPoint.X & "@" & cijev.StartPoint.Y & "@" & cijev.EndPoint.X & "@" & cijev.EndPoint.Y)
            ElseIf TypeOf ent Is BlockReference Then
                Dim blok As BlockReference = ent
                Dim mjesto As String = blok.Position.X & "@" & blok.Position.Y & "@" & blok.Rotation
                If esscad_polja(ent)(2) = "TEKST RO" Then
                    dodaj_upis_u_datoteku("-T" & pocetak & mjesto & "@" & GetImeText(objid) & "@" & STAC_TRO_A(objid))
                Else
                    dodaj_upis_u_datoteku("-R" & pocetak & mjesto)
                End If
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Writes a side pipe (layer TELVILIO_S_CIJEV) as "-S x @slots@x1@y1@x2@y2"; it belongs to no
    ''' channel.
    ''' </summary>
    Public Sub upisi_podatke_sporedna_cijev(ByVal objid As ObjectId)
        Dim db As Database = Application.DocumentManager.MdiActiveDocument.Database
        Using tr As Transaction = db.TransactionManager.StartTransaction()
            Dim ent As Entity = tr.GetObject(objid, OpenMode.ForRead)
            If Not TypeOf ent Is Line Then Return
            Dim cijev As Line = ent
            dodaj_upis_u_datoteku("-S x @" & String.Join("ß", esscad_polja(ent), 1, 30) & "@" & cijev.StartPoint.X & "@" & cijev.StartPoint.Y & "@" & cijev.EndPoint.X & "@" & cijev.EndPoint.Y)
        End Using
    End Sub

End Module
