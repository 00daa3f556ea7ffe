' Inserts a fitting block from a DWG file into the active BricsCAD drawing, lets the user place it
' with a drag jig, and tags the placed reference with extended data. crtaj_blok first reads
' material, type and producer values from a COM component, keeping fixed defaults when a read
' fails, then switches INSUNITS for the insertion and puts the saved value back on every exit. The
' file is read into a side database and inserted as a block definition; a definition already named
' after the file and the current layer is reused, otherwise the newly inserted one is renamed to
' that name. Both paths rotate the reference by KUT_H or KUT_V, drag it with insertBlock5, stop if
' identifikator is still zero afterwards, then append it to the current space and write xdata
' chosen by IME_OBJEKTA_3D and IME_OBJEKTA_3D_2. The module fields hold the state this routine
' shares with the rest of the module: root folder, insertion point, angles, layer name and object
' names.
Imports System.Runtime.CompilerServices.RuntimeHelpers
Imports System.Management
Imports System.IO
Imports System.Reflection
Imports System.Runtime.Serialization.Formatters.Binary
Imports Bricscad.ApplicationServices
Imports Teigha.DatabaseServices
Imports Bricscad.EditorInput
Imports Teigha.Geometry
Imports Teigha.Runtime
Imports Teigha.ServiceExceptions
Imports Teigha.ErrorHandling
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq


Partial Module Module1_n


    ''' <summary>
    ''' Root folder that block paths are built from; it is joined to "3D_Blokovi\Blokovi\" with no
    ''' separator added, so it must already end with one.
    ''' </summary>
    Public Putanja_Glavnog_Foldera As String
    ''' <summary>
    ''' Written into every xdata tag after "DN ", so the value in it when a fitting is placed
    ''' becomes that fitting's size label.
    ''' </summary>
    Public PROFIL_PUBLIC As String

    ''' <summary>
    ''' Rotation applied to the reference when the palette checkbox is checked; KUT_V is used
    ''' otherwise. BlockReference.Rotation takes radians.
    ''' </summary>
    Public KUT_H As Double
    Public KUT_V As Double
    ''' <summary>
    ''' Appended to the block name after an underscore, so one DWG file gives a separate definition
    ''' for each value held here.
    ''' </summary>
    Public strLejer As String
    ''' <summary>
    ''' Point the reference is created at and, after the drag, moved to; it is read again after
    ''' Drag, so a value set while dragging decides the final position.
    ''' </summary>
    Public ins_TOCKA As Point3d

    ''' <summary>
    ''' Plain and "V1_" object names that pick which xdata tag, if any, the placed reference
    ''' receives.
    ''' </summary>
    Public IME_OBJEKTA_3D As String
    Public IME_OBJEKTA_3D_2 As String

#Region " Crtanje blokova "


    ''' <summary>
    ''' Reset to zero before each drag; only a nonzero value after Drag lets the insertion go on, a
    ''' zero ends the routine without committing.
    ''' </summary>
    Public identifikator As Integer
    ''' <summary>
    ''' Takes the DWG file name (with a four-character extension such as ".dwg") and the subfolder
    ''' it lives in under the block library root.
    ''' </summary>
    Public Sub crtaj_blok(ByVal ime_bloka As String, ByVal ime_foldera As String)
        ' Every error in this routine is passed over (one inside the Using blocks below is reported
        ' after them), so each COM read below is followed by an Err.Number check and reset; without
        ' the reset, a later check would still see the earlier error.
        On Error Resume Next
        ' Each default is assigned before its COM read, so when the component can't be created or
        ' a read fails, the default stays in place.
        Mat_kan = "PVC"
        Dim BlockName As String
        Dim myBlock As String
        Dim acAdoc As Bricscad.ApplicationServices.Document
        Dim db As Teigha.DatabaseServices.Database
        Dim ed As Bricscad.EditorInput.Editor

        Dim acColor As Teigha.Colors.EntityColor
        Dim acColorIndex As Integer

        Dim acDocLock As Bricscad.ApplicationServices.DocumentLock
        Dim Putanja As String

        Dim Mat_kan_lokal As String
        Dim Tip_kan_lokal As String
        Dim Pro_kan_lokal As String


        ' CreateObject by ProgID; if the class isn't registered, j stays Nothing, the member read
        ' below raises an error, and the Err check keeps the default.
        Dim j As Object = CreateObject("ISSdllv17.klasa_racunanje1")
        Mat_kan_lokal = j.ocitaj_materijal

        If Err.Number <> 0 Then
            Err.Number = 0
        Else
            Mat_kan = Mat_kan_lokal
        End If


        Tip_kan = "Netlacna"
        Dim k As Object = CreateObject("ISSdllv17.klasa_racunanje1")
        ' Like the material, the type and producer values are read through j, the object created
        ' first.
        Tip_kan_lokal = j.ocitaj_tip_kan

        If Err.Number <> 0 Then
            Err.Number = 0
        Else
            Tip_kan = Tip_kan_lokal
        End If

        Pro_kan = "Vargon"
        Dim l As Object = CreateObject("ISSdllv17.klasa_racunanje1")
        Pro_kan_lokal = j.ocitaj_pro_kan

        If Err.Number <> 0 Then
            Err.Number = 0
        Else
            Pro_kan = Pro_kan_lokal
        End If

        ' Runs before strLejer is read to build the block name.
        lejer()
        ' Obrada blok referenci


        Dim vObjInsUnits As Object
        ' The current INSUNITS is saved here and forced to 4 (millimetres) for the insertion; both
        ' cancel exits, both commit paths and the end of the routine restore the saved value.
        vObjInsUnits = Bricscad.ApplicationServices.Application.GetSystemVariable("INSUNITS")
        Bricscad.ApplicationServices.Application.SetSystemVariable("INSUNITS", 4)

        ' For folder "Lukovi" and file "Luk_451.dwg" this gives root &
        ' "3D_Blokovi\Blokovi\Lukovi\Luk_451.dwg".
        Putanja = Putanja_Glavnog_Foldera & "3D_Blokovi\Blokovi\" & ime_foldera & "\" & ime_bloka
        ' Drops the last four characters and adds the layer: "Luk_451.dwg" with strLejer "K1"
        ' gives "Luk_451_K1". This is the name the block table is searched for and the name a new
        ' definition is given.
        myBlock = Left(ime_bloka, ime_bloka.Length - 4) & "_" & strLejer

        'Get the current document and database
        acAdoc = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument

        db = acAdoc.Database()
        ed = acAdoc.Editor()
        ' The document lock is held for the whole Using block, so the database writes below are
        ' allowed even when this runs from the palette rather than from a command.
        acDocLock = acAdoc.LockDocument()

        Using acDocLock


            Dim InsertedBlock As ObjectId = ObjectId.Null
            ' Side database with no default drawing and no document; it exists only to read the
            ' file and is disposed once the Using ends.
            Using db2 As New Teigha.DatabaseServices.Database(False, True)
                db2.ReadDwgFile(Putanja, System.IO.FileShare.Read, True, "")

                ' Strips folder and extension from the path, so "...\Lukovi\Luk_451.dwg" gives
                ' "Luk_451".
                BlockName = SymbolUtilityServices.GetBlockNameFromInsertPathName(Putanja)
                ' Copies the whole side database into the drawing as a block definition named
                ' BlockName and returns its id; this runs before the block table is checked for
                ' myBlock, so it happens on both paths.
                InsertedBlock = db.Insert(BlockName, db2, True)

                ' GetObject calls made later without acTrans, on InsertedBlock and on
                ' CurrentSpaceId, open objects through this top transaction.
                Using acTrans As Teigha.DatabaseServices.Transaction = acAdoc.TransactionManager.StartTransaction()
                    Dim acBlkTbl As Teigha.DatabaseServices.BlockTable
                    acBlkTbl = acTrans.GetObject(db.BlockTableId, OpenMode.ForRead)


                    Dim pBlock As ObjectId
                    Dim acCurSpace As Teigha.DatabaseServices.BlockTableRecord
                    Dim pBlockCopy As Teigha.DatabaseServices.BlockTableRecord
                    Dim pBlockRef As Teigha.DatabaseServices.BlockReference
                    Dim acCurSpaceBlkTblRec As Teigha.DatabaseServices.BlockTableRecord
                    Dim ucs_new As Teigha.Geometry.Matrix3d


                    ' Reuse path: an existing definition for this file and layer. Like the
                    ' new-definition path below, this path appends to the current space.
                    If acBlkTbl.Has(myBlock) = True Then

                        ' Looks the existing definition up by its file-and-layer name; the
                        ' reference is built on it, not on the definition just inserted.
                        pBlock = acBlkTbl.Item(myBlock)
                        pBlockRef = New Teigha.DatabaseServices.BlockReference(ins_TOCKA, pBlock)

                        ucs_new = Teigha.Geometry.Matrix3d.Identity

                        ' An identity matrix leaves the reference where it was created; its
                        ' placement comes from ins_TOCKA and the drag.
                        pBlockRef.TransformBy(ucs_new)

                        pBlockRef.ScaleFactors = New Teigha.Geometry.Scale3d(1, 1, 1)


                        Dim jig_bloka As insertBlock5

                        identifikator = 0
                        ' Rotation is cleared first, then set from KUT_H when CheckBox1 on the
                        ' palette is checked, otherwise from KUT_V.
                        pBlockRef.Rotation = 0
                        If mypalleteWD.CheckBox1.Checked = True Then
                            pBlockRef.Rotation = KUT_H
                        Else
                            pBlockRef.Rotation = KUT_V
                        End If
                        ' The jig receives this same reference object, so what happens to it
                        ' during the drag is what gets appended below.
                        jig_bloka = New insertBlock5(pBlockRef)
                        With acAdoc.Editor
                            .Drag(jig_bloka)
                        End With
                        ' Zero after the drag ends the insert: the reference is disposed, the
                        ' transaction is disposed without Commit, INSUNITS is restored and the
                        ' routine returns.
                        If identifikator = 0 Then
                            pBlockRef.Dispose()
                            acTrans.Dispose()
                            Bricscad.ApplicationServices.Application.SetSystemVariable("INSUNITS", vObjInsUnits)
                            Exit Sub
                        End If
                        pBlockRef.Position = ins_TOCKA


                        ' Gives the reference the drawing's current defaults before it is appended
                        ' to the current space.
                        pBlockRef.SetDatabaseDefaults(db)

                        ' CurrentSpaceId is whichever of model space or a layout is active, so the
                        ' fitting goes where the user is working.
                        acCurSpaceBlkTblRec = acTrans.GetObject(db.CurrentSpaceId, OpenMode.ForWrite)
                        acCurSpaceBlkTblRec.AppendEntity(pBlockRef)
                        acTrans.AddNewlyCreatedDBObject(pBlockRef, True)
                        ' The ObjectId passed here and to XDATA_ is valid only after AppendEntity
                        ' and AddNewlyCreatedDBObject, so these calls must stay after them.
                        izmjena_lejera_u_objektu(pBlockRef.ObjectId)


                        ' Each independent If tags one fitting family. It matches either the plain
                        ' name in IME_OBJEKTA_3D or the "V1_" name in IME_OBJEKTA_3D_2. A name
                        ' that matches none of them gets no xdata. For example, "Luk_451" with
                        ' PROFIL_PUBLIC "160" writes "DN 160", "L45" and "MELREMEXOe45_". This
                        ' list is repeated in the new-definition path, and both copies must be
                        ' kept in step.
                        If IME_OBJEKTA_3D = "Luk_451" Or IME_OBJEKTA_3D = "Luk_452" Or IME_OBJEKTA_3D_2 = "V1_Luk_451" Or IME_OBJEKTA_3D_2 = "V1_Luk_452" Then
                            XDATA_(pBlockRef.ObjectId, "MELREMEXObjekt3D", "0", "0", "0", "0", "0", "0", "DN " & PROFIL_PUBLIC, Tip_kan, Mat_kan, Pro_kan, "L45", "MELREMEXOe45_", "0", "MelremexObjekt", "MelremexObjekt")
                        End If
                        If IME_OBJEKTA_3D = "Luk_901" Or IME_OBJEKTA_3D = "Luk_902" Or IME_OBJEKTA_3D_2 = "V1_Luk_901" Or IME_OBJEKTA_3D_2 = "V1_Luk_902" Then
                            XDATA_(pBlockRef.ObjectId, "MELREMEXObjekt3D", "0", "0", "0", "0", "0", "0", "DN " & PROFIL_PUBLIC, Tip_kan, Mat_kan, Pro_kan, "L90", "MELREMEXOe90_", "0", "MelremexObjekt", "MelremexObjekt")
                        End If


                        If IME_OBJEKTA_3D = "Racva_451" Or IME_OBJEKTA_3D = "Racva_452" Or IME_OBJEKTA_3D_2 = "V1_Racva_451" Or IME_OBJEKTA_3D_2 = "V1_Racva_452" Then
                            XDATA_(pBlockRef.ObjectId, "MELREMEXObjekt3D", "0", "0", "0", "0", "0", "0", "DN " & PROFIL_PUBLIC, Tip_kan, Mat_kan, Pro_kan, "R45", "MELREMEXOb45_", "0", "MelremexObjekt", "MelremexObjekt")
                        End If
                        If IME_OBJEKTA_3D = "Racva_901" Or IME_OBJEKTA_3D = "Racva_902" Or IME_OBJEKTA_3D_2 = "V1_Racva_901" Or IME_OBJEKTA_3D_2 = "V1_Racva_902" Then
                            XDATA_(pBlockRef.ObjectId, "MELREMEXObjekt3D", "0", "0", "0", "0", "0", "0", "DN " & PROFIL_PUBLIC, Tip_kan, Mat_kan, Pro_kan, "R90", "MELREMEXOb90_", "0", "MelremexObjekt", "MelremexObjekt")
                        End If

                        ' Siphons, like Revizija and Redukcija below, are matched only on
                        ' IME_OBJEKTA_3D; a "V1_" name in IME_OBJEKTA_3D_2 gives them no tag.
                        ' Sifon_1 gets code "SS", Sifon_2 to Sifon_5 share "S" and differ only in
                        ' prefix.
                        If IME_OBJEKTA_3D = "Sifon_1" Then
                            XDATA_(pBlockRef.ObjectId, "MELREMEXObjekt3D", "0", "0", "0", "0", "0", "0", "DN " & PROFIL_PUBLIC, Tip_kan, Mat_kan, Pro_kan, "SS", "MELREMEXOsif_", "0", "MelremexObjekt", "MelremexObjekt")
                        End If
                        If IME_OBJEKTA_3D = "Sifon_2" Then
                            XDATA_(pBlockRef.ObjectId, "MELREMEXObjekt3D", "0", "0", "0", "0", "0", "0", "DN " & PROFIL_PUBLIC, Tip_kan, Mat_kan, Pro_kan, "S", "MELREMEXOsif1_", "0", "MelremexObjekt", "MelremexObjekt")
                        End If
                        If IME_OBJEKTA_3D = "Sifon_3" Then
                            XDATA_(pBlockRef.ObjectId, "MELREMEXObjekt3D", "0", "0", "0", "0", "0", "0", "DN " & PROFIL_PUBLIC, Tip_kan, Mat_kan, Pro_kan, "S", "MELREMEXOsif2_", "0", "MelremexObjekt", "MelremexObjekt")
                        End If
                        If IME_OBJEKTA_3D = "Sifon_4" Then
                            XDATA_(pBlockRef.ObjectId, "MELREMEXObjekt3D", "0", "0", "0", "0", "0", "0", "DN " & PROFIL_PUBLIC, Tip_kan, Mat_kan, Pro_kan, "S", "MELREMEXOsif3_", "0", "MelremexObjekt", "MelremexObjekt")
                        End If
                        If IME_OBJEKTA_3D = "Sifon_5" Then
                            XDATA_(pBlockRef.ObjectId, "MELREMEXObjekt3D", "0", "0", "0", "0", "0", "0", "DN " & PROFIL_PUBLIC, Tip_kan, Mat_kan, Pro_kan, "S", "MELREMEXOsif4_", "0", "MelremexObjekt", "MelremexObjekt")
                        End If


                        ' Double branches have only one plain and one "V1_" name each, unlike the
                        ' bends and branches above, which have two of each.
                        If IME_OBJEKTA_3D = "DRacva_90" Or IME_OBJEKTA_3D_2 = "V1_DRacva_90" Then
                            XDATA_(pBlockRef.ObjectId, "MELREMEXObjekt3D", "0", "0", "0", "0", "0", "0", "DN " & PROFIL_PUBLIC, Tip_kan, Mat_kan, Pro_kan, "DR90", "MELREMEXOdb90_", "0", "MelremexObjekt", "MelremexObjekt")
                        End If
                        If IME_OBJEKTA_3D = "DRacva_45" Or IME_OBJEKTA_3D_2 = "V1_DRacva_45" Then
                            XDATA_(pBlockRef.ObjectId, "MELREMEXObjekt3D", "0", "0", "0", "0", "0", "0", "DN " & PROFIL_PUBLIC, Tip_kan, Mat_kan, Pro_kan, "DR45", "MELREMEXOdb45_", "0", "MelremexObjekt", "MelremexObjekt")
                        End If
                        ' A combined branch and bend, tagged with the joint code "R45+L45" and its
                        ' own prefix.
                        If IME_OBJEKTA_3D = "R_Luk_451" Or IME_OBJEKTA_3D = "R_Luk_452" Or IME_OBJEKTA_3D_2 = "V1_R_Luk_451" Or IME_OBJEKTA_3D_2 = "V1_R_Luk_452" Then
                            XDATA_(pBlockRef.ObjectId, "MELREMEXObjekt3D", "0", "0", "0", "0", "0", "0", "DN " & PROFIL_PUBLIC, Tip_kan, Mat_kan, Pro_kan, "R45+L45", "MELREMEXOrg_", "0", "MelremexObjekt", "MelremexObjekt")
                        End If

                        If IME_OBJEKTA_3D = "Revizija" Then
                            XDATA_(pBlockRef.ObjectId, "MELREMEXObjekt3D", "0", "0", "0", "0", "0", "0", "DN " & PROFIL_PUBLIC, Tip_kan, Mat_kan, Pro_kan, "R", "MELREMEXOrev_", "0", "MelremexObjekt", "MelremexObjekt")
                        End If
                        If IME_OBJEKTA_3D = "Redukcija" Then
                            XDATA_(pBlockRef.ObjectId, "MELREMEXObjekt3D", "0", "0", "0", "0", "0", "0", "DN " & PROFIL_PUBLIC, Tip_kan, Mat_kan, Pro_kan, "Red", "MELREMEXOred_", "0", "MelremexObjekt", "MelremexObjekt")
                        End If

                        ' Double bends reuse the 45° bend prefix "MELREMEXOe45_" and differ only
                        ' by the "L45+L45" code.
                        If IME_OBJEKTA_3D = "DLuk_451" Or IME_OBJEKTA_3D = "DLuk_452" Or IME_OBJEKTA_3D_2 = "V1_DLuk_451" Or IME_OBJEKTA_3D_2 = "V1_DLuk_452" Then
                            XDATA_(pBlockRef.ObjectId, "MELREMEXObjekt3D", "0", "0", "0", "0", "0", "0", "DN " & PROFIL_PUBLIC, Tip_kan, Mat_kan, Pro_kan, "L45+L45", "MELREMEXOe45_", "0", "MelremexObjekt", "MelremexObjekt")
                        End If
                        ' Commit keeps the reference and its xdata; Exit Sub then skips the
                        ' renaming path, the Regen and the error message after the Using blocks.
                        acTrans.Commit()
                        Bricscad.ApplicationServices.Application.SetSystemVariable("INSUNITS", vObjInsUnits)
                        Exit Sub


                    End If


                    ' New-definition path: the block table is opened for write and the definition
                    ' inserted above is renamed to myBlock, so the next call with the same file
                    ' and layer finds it and takes the reuse path.
                    acBlkTbl.UpgradeOpen()
                    Dim mspc As BlockTableRecord = CType(InsertedBlock.GetObject(OpenMode.ForWrite), BlockTableRecord)

                    mspc.UpgradeOpen()
                    ' The rename is made inside acTrans; if the drag below is cancelled and the
                    ' transaction disposed without Commit, the rename is discarded with it.
                    mspc.Name = myBlock
                    mspc.DowngradeOpen()


                    ' Opened for write through the top transaction; disposed when the Using ends,
                    ' after the commit.
                    Using acBlkTblRec As BlockTableRecord = CType(db.CurrentSpaceId.GetObject(OpenMode.ForWrite), BlockTableRecord)



                        ' Built directly on InsertedBlock's id, which after the rename is the
                        ' myBlock definition.
                        Using pBlockRefNew As New BlockReference(ins_TOCKA, InsertedBlock)

                            ucs_new = Teigha.Geometry.Matrix3d.Identity


                            pBlockRefNew.TransformBy(ucs_new)
                            pBlockRefNew.ScaleFactors = New Teigha.Geometry.Scale3d(1, 1, 1)

                            Dim jig_bloka As insertBlock5

                            ' Same rotation and jig sequence as the reuse path; identifikator is
                            ' cleared so a value left by an earlier call can't be taken as
                            ' acceptance.
                            identifikator = 0
                            pBlockRefNew.Rotation = 0
                            If mypalleteWD.CheckBox1.Checked = True Then
                                pBlockRefNew.Rotation = KUT_H
                            Else
                                pBlockRefNew.Rotation = KUT_V
                            End If
                            jig_bloka = New insertBlock5(pBlockRefNew)
                            With acAdoc.Editor
                                .Drag(jig_bloka)
                            End With
                            ' Cancel: the transaction is disposed without Commit, so neither this
                            ' reference nor the rename is kept; the reference itself is disposed
                            ' by its Using.
                            If identifikator = 0 Then
                                acTrans.Dispose()
                                Bricscad.ApplicationServices.Application.SetSystemVariable("INSUNITS", vObjInsUnits)
                                Exit Sub
                            End If

                            ' dodavanje reference u prostor crtanaj


                            acBlkTblRec.AppendEntity(pBlockRefNew)
                            acTrans.AddNewlyCreatedDBObject(pBlockRefNew, True)
                            ' Called only after the reference is appended, since it and XDATA_
                            ' work from the new ObjectId.
                            izmjena_lejera_u_objektu(pBlockRefNew.ObjectId)


                            ' Same matching rules and tag values as the reuse path, written here
                            ' on pBlockRefNew.
                            If IME_OBJEKTA_3D = "Luk_451" Or IME_OBJEKTA_3D = "Luk_452" Or IME_OBJEKTA_3D_2 = "V1_Luk_451" Or IME_OBJEKTA_3D_2 = "V1_Luk_452" Then
                                XDATA_(pBlockRefNew.ObjectId, "MELREMEXObjekt3D", "0", "0", "0", "0", "0", "0", "DN " & PROFIL_PUBLIC, Tip_kan, Mat_kan, Pro_kan, "L45", "MELREMEXOe45_", "0", "MelremexObjekt", "MelremexObjekt")
                            End If
                            If IME_OBJEKTA_3D = "Luk_901" Or IME_OBJEKTA_3D = "Luk_902" Or IME_OBJEKTA_3D_2 = "V1_Luk_901" Or IME_OBJEKTA_3D_2 = "V1_Luk_902" Then
                                XDATA_(pBlockRefNew.ObjectId, "MELREMEXObjekt3D", "0", "0", "0", "0", "0", "0", "DN " & PROFIL_PUBLIC, Tip_kan, Mat_kan, Pro_kan, "L90", "MELREMEXOe90_", "0", "MelremexObjekt", "MelremexObjekt")
                            End If

                            If IME_OBJEKTA_3D = "Racva_451" Or IME_OBJEKTA_3D = "Racva_452" Or IME_OBJEKTA_3D_2 = "V1_Racva_451" Or IME_OBJEKTA_3D_2 = "V1_Racva_452" Then
                                XDATA_(pBlockRefNew.ObjectId, "MELREMEXObjekt3D", "0", "0", "0", "0", "0", "0", "DN " & PROFIL_PUBLIC, Tip_kan, Mat_kan, Pro_kan, "R45", "MELREMEXOb45_", "0", "MelremexObjekt", "MelremexObjekt")
                            End If
                            If IME_OBJEKTA_3D = "Racva_901" Or IME_OBJEKTA_3D = "Racva_902" Or IME_OBJEKTA_3D_2 = "V1_Racva_901" Or IME_OBJEKTA_3D_2 = "V1_Racva_902" Then
                                XDATA_(pBlockRefNew.ObjectId, "MELREMEXObjekt3D", "0", "0", "0", "0", "0", "0", "DN " & PROFIL_PUBLIC, Tip_kan, Mat_kan, Pro_kan, "R90", "MELREMEXOb90_", "0", "MelremexObjekt", "MelremexObjekt")
                            End If

                            ' As in the reuse path, only the plain IME_OBJEKTA_3D name selects a
                            ' siphon tag.
                            If IME_OBJEKTA_3D = "Sifon_1" Then
                                XDATA_(pBlockRefNew.ObjectId, "MELREMEXObjekt3D", "0", "0", "0", "0", "0", "0", "DN " & PROFIL_PUBLIC, Tip_kan, Mat_kan, Pro_kan, "SS", "MELREMEXOsif_", "0", "MelremexObjekt", "MelremexObjekt")
                            End If
                            If IME_OBJEKTA_3D = "Sifon_2" Then
                                XDATA_(pBlockRefNew.ObjectId, "MELREMEXObjekt3D", "0", "0", "0", "0", "0", "0", "DN " & PROFIL_PUBLIC, Tip_kan, Mat_kan, Pro_kan, "S", "MELREMEXOsif1_", "0", "MelremexObjekt", "MelremexObjekt")
                            End If
                            If IME_OBJEKTA_3D = "Sifon_3" Then
                                XDATA_(pBlockRefNew.ObjectId, "MELREMEXObjekt3D", "0", "0", "0", "0", "0", "0", "DN " & PROFIL_PUBLIC, Tip_kan, Mat_kan, Pro_kan, "S", "MELREMEXOsif2_", "0", "MelremexObjekt", "MelremexObjekt")
                            End If
                            If IME_OBJEKTA_3D = "Sifon_4" Then
                                XDATA_(pBlockRefNew.ObjectId, "MELREMEXObjekt3D", "0", "0", "0", "0", "0", "0", "DN " & PROFIL_PUBLIC, Tip_kan, Mat_kan, Pro_kan, "S", "MELREMEXOsif3_", "0", "MelremexObjekt", "MelremexObjekt")
                            End If
                            If IME_OBJEKTA_3D = "Sifon_5" Then
                                XDATA_(pBlockRefNew.ObjectId, "MELREMEXObjekt3D", "0", "0", "0", "0", "0", "0", "DN " & PROFIL_PUBLIC, Tip_kan, Mat_kan, Pro_kan, "S", "MELREMEXOsif4_", "0", "MelremexObjekt", "MelremexObjekt")
                            End If


                            If IME_OBJEKTA_3D = "DRacva_90" Or IME_OBJEKTA_3D_2 = "V1_DRacva_90" Then
                                XDATA_(pBlockRefNew.ObjectId, "MELREMEXObjekt3D", "0", "0", "0", "0", "0", "0", "DN " & PROFIL_PUBLIC, Tip_kan, Mat_kan, Pro_kan, "DR90", "MELREMEXOdb90_", "0", "MelremexObjekt", "MelremexObjekt")
                            End If
                            If IME_OBJEKTA_3D = "DRacva_45" Or IME_OBJEKTA_3D_2 = "V1_DRacva_45" Then
                                XDATA_(pBlockRefNew.ObjectId, "MELREMEXObjekt3D", "0", "0", "0", "0", "0", "0", "DN " & PROFIL_PUBLIC, Tip_kan, Mat_kan, Pro_kan, "DR45", "MELREMEXOdb45_", "0", "MelremexObjekt", "MelremexObjekt")
                            End If
                            If IME_OBJEKTA_3D = "R_Luk_451" Or IME_OBJEKTA_3D = "R_Luk_452" Or IME_OBJEKTA_3D_2 = "V1_R_Luk_451" Or IME_OBJEKTA_3D_2 = "V1_R_Luk_452" Then
                                XDATA_(pBlockRefNew.ObjectId, "MELREMEXObjekt3D", "0", "0", "0", "0", "0", "0", "DN " & PROFIL_PUBLIC, Tip_kan, Mat_kan, Pro_kan, "R45+L45", "MELREMEXOrg_", "0", "MelremexObjekt", "MelremexObjekt")
                            End If

                            If IME_OBJEKTA_3D = "Revizija" Then
                                XDATA_(pBlockRefNew.ObjectId, "MELREMEXObjekt3D", "0", "0", "0", "0", "0", "0", "DN " & PROFIL_PUBLIC, Tip_kan, Mat_kan, Pro_kan, "R", "MELREMEXOrev_", "0", "MelremexObjekt", "MelremexObjekt")
                            End If
                            If IME_OBJEKTA_3D = "Redukcija" Then
                                XDATA_(pBlockRefNew.ObjectId, "MELREMEXObjekt3D", "0", "0", "0", "0", "0", "0", "DN " & PROFIL_PUBLIC, Tip_kan, Mat_kan, Pro_kan, "Red", "MELREMEXOred_", "0", "MelremexObjekt", "MelremexObjekt")
                            End If

                            ' Double bends again use the "MELREMEXOe45_" prefix with code
                            ' "L45+L45".
                            If IME_OBJEKTA_3D = "DLuk_451" Or IME_OBJEKTA_3D = "DLuk_452" Or IME_OBJEKTA_3D_2 = "V1_DLuk_451" Or IME_OBJEKTA_3D_2 = "V1_DLuk_452" Then
                                XDATA_(pBlockRefNew.ObjectId, "MELREMEXObjekt3D", "0", "0", "0", "0", "0", "0", "DN " & PROFIL_PUBLIC, Tip_kan, Mat_kan, Pro_kan, "L45+L45", "MELREMEXOe45_", "0", "MelremexObjekt", "MelremexObjekt")
                            End If
                            'dodavanje xdata
                            acTrans.Commit()
                            ' Restores INSUNITS right after the commit; the routine restores it
                            ' once more at its end, which changes nothing on this path.
                            Bricscad.ApplicationServices.Application.SetSystemVariable("INSUNITS", vObjInsUnits)

                        End Using 'blok reference
                    End Using 'trenutni prostor

                    ' Redraws after the new definition and reference are committed; the reuse path
                    ' returns before reaching this.
                    ed.Regen()
                End Using ' blok transakcije
            End Using


        End Using 'blok dokumenta
        ' An error inside the Using blocks (a block file that can't be read, an insert or another
        ' call that fails) leaves them at once, discarding a transaction not yet committed; the
        ' user is told here.
        If Err.Number <> 0 Then MsgBox("Nije moguće ubaciti blok " & Putanja & "! " & Err.Description, MsgBoxStyle.OkOnly, Naziv_aplikacije)
        ' Runs on the normal new-definition path and after any error that left the Using blocks,
        ' so INSUNITS is back to its saved value on these exits too.
        Bricscad.ApplicationServices.Application.SetSystemVariable("INSUNITS", vObjInsUnits)
    End Sub

#End Region
End Module
