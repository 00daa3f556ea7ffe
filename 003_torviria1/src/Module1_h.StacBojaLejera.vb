' Two lookups on the active BricsCAD drawing. STAC_TRO_A opens the definition of a block reference
' and returns the text of the first DBText that carries "STAC" xdata. It registers the "STAC"
' application name if the drawing lacks it. vrati_boju_lejera returns a named layer's colour as a
' System.Drawing.Color string. Each returns an empty string when nothing matches.
Imports Teigha.Runtime
Imports Bricscad.ApplicationServices
Imports Teigha.DatabaseServices
Imports Teigha.Geometry
Imports System.Windows
Imports System.Math

Partial Module Module1_h

  '********************************************************
  'FUNKCIJE
  '********************************************************
  '---------------------------------------------------------
  Public Function STAC_TRO_A(ByVal ID_O As ObjectId) As String
    Dim Doc As Document = Application.DocumentManager.MdiActiveDocument
    Dim DB As Database = Doc.Database
    Using Tr As Transaction = DB.TransactionManager.StartTransaction
      ' ID_O must refer to a BlockReference, or this conversion throws.
      Dim br As BlockReference = Tr.GetObject(ID_O, OpenMode.ForRead)
      Dim ids As New ObjectIdCollection
      ids.Add(br.ObjectId)
      ' The collection holds only the one reference, so this loop runs once.
      For Each obj In ids
        Dim ent As Entity = Tr.GetObject(obj, OpenMode.ForRead)
        If TypeOf ent Is BlockReference Then
          Dim blr As BlockReference = ent
          Dim btr As BlockTableRecord = Tr.GetObject(blr.BlockTableRecord, OpenMode.ForWrite)
          ' Entities are read in definition order, so the first tagged DBText wins.
          For Each id In btr
            Dim ent1 As Entity = Tr.GetObject(id, OpenMode.ForRead)
            Dim rat As RegAppTable
            rat = Tr.GetObject(DB.RegAppTableId, OpenMode.ForRead)
            ' After the first pass adds the record, Has is true, so later passes skip this.
            If Not rat.Has("STAC") Then
              rat.UpgradeOpen()
              Dim lt As New RegAppTableRecord
              lt.Name = "STAC"
              rat.Add(lt)
              Tr.AddNewlyCreatedDBObject(lt, True)
            End If
            ' Nothing here means the entity has no "STAC" xdata, and it is skipped.
            Dim pod_a As ResultBuffer = ent1.GetXDataForApplication("STAC")
            If pod_a Is Nothing Then
            Else
              If TypeOf ent1 Is DBText Then
                Dim ete1 As DBText = DirectCast(ent1, DBText)
                Return ete1.TextString
              End If
            End If
          Next
        End If
      Next
      Tr.Commit()
      Tr.Dispose()
    End Using
    Return ""
  End Function
  '------------------------------------------------------------------
  'funkcija vraca boju zadanog lejera
  Public Function vrati_boju_lejera(ByVal ime_l As String) As String
    Dim Doc As Document = Application.DocumentManager.MdiActiveDocument
    Dim DB As Database = Doc.Database
    Using dl As DocumentLock = Doc.LockDocument
      Using trl As Transaction = DB.TransactionManager.StartTransaction
        Dim lt As LayerTable = trl.GetObject(DB.LayerTableId, OpenMode.ForRead)
        ' A missing layer name falls through to the empty-string return.
        If Not lt.Has(ime_l) Then
        Else
          Dim ltrs As ObjectId = lt(ime_l)
          Dim ltr As LayerTableRecord = CType(trl.GetObject(ltrs, OpenMode.ForRead), LayerTableRecord)
          Dim boja_l As System.Drawing.Color = ltr.Color.ColorValue
          Return boja_l.ToString
        End If
      End Using
    End Using
    Return ""
  End Function
  '----------------------------------------------------------------------------
End Module
