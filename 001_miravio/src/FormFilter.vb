Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Imports Bricscad.ApplicationServices
Imports Bricscad.DatabaseServices
Imports Bricscad.Runtime
Imports Bricscad.EditorInput
Imports Bricscad.Windows
Imports Teigha.DatabaseServices
Imports Teigha.Runtime
Imports Teigha.Colors
Imports Teigha.Geometry
Imports Teigha.Windows
Imports Teigha.Plugins

''' <summary>
''' A form that builds a selection filter as rows in ListView1 and then runs a selection in the
''' active drawing with it. Rows are typed in through ComboBox1 and three text boxes, or copied from
''' a picked entity. The item text holds the property name; sub-items 1 to 3 hold the value with a
''' fixed prefix: "= " for single values, and "X = ", "Y = ", "Z = " for coordinates. Button9 strips
''' these prefixes by position, so every place that writes rows must keep the same format. Tag holds
''' an exact value only for rows copied from a picked entity.
''' </summary>
Public Class FormFilter

    ''' <summary>
    ''' Closes the form without building a filter; any rows in ListView1 are left unused.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Prompts for one entity and appends rows describing it to ListView1. Existing rows are kept,
    ''' so picking twice adds both sets, and all of them go into the same filter. Rows are added for
    ''' block references, lines, circles, arcs, polylines and single-line text; any other type is
    ''' accepted by the prompt but adds nothing.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click

        Dim doc As Document = Bricscad.ApplicationServices.Application.DocumentManager().MdiActiveDocument
        Dim db As Database = doc.Database
        Dim ed As Editor = doc.Editor

        ' The leading line feed puts the prompt on a fresh command-line row.
        Dim oSelect As New PromptEntityOptions(vbLf & "Select object:")

        ed = doc.Editor
        ' The reject message only appears when allowed classes are added to the options; none are
        ' added here, so any entity can be picked.
        oSelect.SetRejectMessage("Wrong input:" & Constants.vbCrLf)
        Dim ent = ed.GetEntity(oSelect)

        ' Only OK leads to work; Cancel and Error return, and any other status falls through
        ' without changing the list.
        Select Case ent.status
            Case Bricscad.EditorInput.PromptStatus.OK

                ' The transaction is needed to open the entity through its ObjectId; nothing is
                ' written inside it.
                Using g_tr As Transaction = db.TransactionManager.StartTransaction()
                    ' LUPREC is the drawing's linear-unit precision and sets how many decimals the
                    ' shown coordinates and sizes get. Example: with LUPREC 2, a position X of
                    ' 10.12345 is shown as "X = 10.12".
                    Dim nr_dezim As Integer = CInt(Bricscad.ApplicationServices.Application.GetSystemVariable("LUPREC"))
                    ' Opened for read only; the branches below only read properties.
                    Dim g_ent As Entity = ent.objectid.getobject(OpenMode.ForRead)
                    ' Each branch starts with an "Object" row naming the type, which Button9 turns
                    ' into an entity-type condition, followed by rows in a fixed order for that
                    ' type.
                    If TypeOf (g_ent) Is BlockReference Then
                        Dim g_blkref As BlockReference = g_ent
                        Dim lPickItem As ListViewItem
                        Dim lPickItem1 As ListViewItem
                        Dim lPickItem2 As ListViewItem
                        Dim lPickItem3 As ListViewItem
                        Dim lPickItem4 As ListViewItem
                        Dim lPickItem5 As ListViewItem
                        Dim lPickItem6 As ListViewItem

                        ' The three empty sub-items are added first so that indexes 1 to 3 exist
                        ' before any is assigned. Every row has this shape, and Button5, Button6
                        ' and Button9 index it without checking.
                        lPickItem = ListView1.Items.Add("Object")
                        lPickItem.SubItems.Add(String.Empty)
                        lPickItem.SubItems.Add(String.Empty)
                        lPickItem.SubItems.Add(String.Empty)
                        ' The text "= Block" must match the literal that Button9 tests, which maps
                        ' it to the INSERT entity type.
                        lPickItem.SubItems(1).Text = "= " + "Block"

                        lPickItem1 = ListView1.Items.Add("Layer")
                        lPickItem1.SubItems.Add(String.Empty)
                        lPickItem1.SubItems.Add(String.Empty)
                        lPickItem1.SubItems.Add(String.Empty)
                        ' Layer, linetype and block name are stored as plain text after "= ".
                        ' Button9 drops the first two characters to recover them, so the name is
                        ' used exactly as shown.
                        lPickItem1.SubItems(1).Text = "= " + g_blkref.Layer.ToString

                        lPickItem2 = ListView1.Items.Add("Linetype")
                        lPickItem2.SubItems.Add(String.Empty)
                        lPickItem2.SubItems.Add(String.Empty)
                        lPickItem2.SubItems.Add(String.Empty)
                        lPickItem2.SubItems(1).Text = "= " + g_blkref.Linetype.ToString

                        lPickItem3 = ListView1.Items.Add("Block Name")
                        lPickItem3.SubItems.Add(String.Empty)
                        lPickItem3.SubItems.Add(String.Empty)
                        lPickItem3.SubItems.Add(String.Empty)
                        lPickItem3.SubItems(1).Text = "= " + g_blkref.Name.ToString

                        lPickItem4 = ListView1.Items.Add("Block Position")
                        lPickItem4.SubItems.Add(String.Empty)
                        lPickItem4.SubItems.Add(String.Empty)
                        lPickItem4.SubItems.Add(String.Empty)
                        ' Rounding only affects the visible text; the exact point goes into Tag
                        ' below, and that is what the filter uses.
                        Dim g_x As Double = Math.Round(g_blkref.Position.X, nr_dezim)
                        Dim g_y As Double = Math.Round(g_blkref.Position.Y, nr_dezim)
                        Dim g_z As Double = Math.Round(g_blkref.Position.Z, nr_dezim)
                        lPickItem4.SubItems(3).Text = "Z = " + g_z.ToString
                        lPickItem4.SubItems(2).Text = "Y = " + g_y.ToString
                        lPickItem4.SubItems(1).Text = "X = " + g_x.ToString
                        ' Stored as a Point3d so Button9 can pass it unchanged as the coordinate
                        ' value.
                        lPickItem4.Tag = g_blkref.Position

                        ' Rotation is shown unrounded, in whatever unit the Rotation property
                        ' returns, and gets no Tag. Button9 therefore reads it back from this text
                        ' with CDbl.
                        Dim g_rot As Double = g_blkref.Rotation
                        lPickItem5 = ListView1.Items.Add("Block Rotation")
                        lPickItem5.SubItems.Add(String.Empty)
                        lPickItem5.SubItems.Add(String.Empty)
                        lPickItem5.SubItems.Add(String.Empty)
                        lPickItem5.SubItems(1).Text = "= " + g_rot.ToString

                        ' The normal components are rounded for display only; the exact vector is
                        ' kept in Tag.
                        Dim g_x1 As Double = Math.Round(g_blkref.Normal.X, nr_dezim)
                        Dim g_y1 As Double = Math.Round(g_blkref.Normal.Y, nr_dezim)
                        Dim g_z1 As Double = Math.Round(g_blkref.Normal.Z, nr_dezim)
                        lPickItem6 = ListView1.Items.Add("Normal Vector")
                        lPickItem6.SubItems.Add(String.Empty)
                        lPickItem6.SubItems.Add(String.Empty)
                        lPickItem6.SubItems.Add(String.Empty)
                        lPickItem6.SubItems(3).Text = "Z = " + g_z1.ToString
                        lPickItem6.SubItems(2).Text = "Y = " + g_y1.ToString
                        lPickItem6.SubItems(1).Text = "X = " + g_x1.ToString
                        ' The normal is stored as a Point3d built from its three components. This
                        ' is the same type Button9 builds from typed X, Y and Z for a "Normal
                        ' Vector" row, so both routes give the filter one value type.
                        lPickItem6.Tag = New Point3d(g_blkref.Normal.ToArray())

                        Dim lpickItem7 As ListViewItem
                        lpickItem7 = ListView1.Items.Add("Color")
                        lpickItem7.SubItems.Add(String.Empty)
                        lpickItem7.SubItems.Add(String.Empty)
                        lpickItem7.SubItems.Add(String.Empty)
                        ' ColorIndex is written as a whole number, and Button9 converts it back
                        ' with CShort. There is no Tag, so the text is what the filter gets.
                        lpickItem7.SubItems(1).Text = "= " + g_blkref.ColorIndex.ToString

                    End If
                    ' Line rows are type, layer, linetype, start point, end point, normal and
                    ' color. In Button9 the start point goes under the first point group and the
                    ' end point under group 11.
                    If TypeOf (g_ent) Is Line Then
                        Dim g_line As Line = g_ent
                        Dim lPickItem As ListViewItem
                        Dim lPickItem1 As ListViewItem
                        Dim lPickItem2 As ListViewItem
                        Dim lPickItem3 As ListViewItem
                        Dim lPickItem4 As ListViewItem
                        Dim lPickItem5 As ListViewItem

                        lPickItem = ListView1.Items.Add("Object")
                        lPickItem.SubItems.Add(String.Empty)
                        lPickItem.SubItems.Add(String.Empty)
                        lPickItem.SubItems.Add(String.Empty)
                        lPickItem.SubItems(1).Text = "= " + "Line"

                        lPickItem1 = ListView1.Items.Add("Layer")
                        lPickItem1.SubItems.Add(String.Empty)
                        lPickItem1.SubItems.Add(String.Empty)
                        lPickItem1.SubItems.Add(String.Empty)
                        lPickItem1.SubItems(1).Text = "= " + g_line.Layer.ToString

                        lPickItem2 = ListView1.Items.Add("Linetype")
                        lPickItem2.SubItems.Add(String.Empty)
                        lPickItem2.SubItems.Add(String.Empty)
                        lPickItem2.SubItems.Add(String.Empty)
                        lPickItem2.SubItems(1).Text = "= " + g_line.Linetype.ToString

                        ' Start point components are rounded for display; the exact point is kept
                        ' in Tag.
                        Dim g_x As Double = Math.Round(g_line.StartPoint.X, nr_dezim)
                        Dim g_y As Double = Math.Round(g_line.StartPoint.Y, nr_dezim)
                        Dim g_z As Double = Math.Round(g_line.StartPoint.Z, nr_dezim)
                        lPickItem3 = ListView1.Items.Add("Line Start")
                        lPickItem3.SubItems.Add(String.Empty)
                        lPickItem3.SubItems.Add(String.Empty)
                        lPickItem3.SubItems.Add(String.Empty)
                        lPickItem3.SubItems(3).Text = "Z = " + g_z.ToString
                        lPickItem3.SubItems(2).Text = "Y = " + g_y.ToString
                        lPickItem3.SubItems(1).Text = "X = " + g_x.ToString
                        lPickItem3.Tag = g_line.StartPoint


                        ' End point works the same way: rounded text, exact point in Tag.
                        Dim g_x1 As Double = Math.Round(g_line.EndPoint.X, nr_dezim)
                        Dim g_y1 As Double = Math.Round(g_line.EndPoint.Y, nr_dezim)
                        Dim g_z1 As Double = Math.Round(g_line.EndPoint.Z, nr_dezim)
                        lPickItem4 = ListView1.Items.Add("Line End")
                        lPickItem4.SubItems.Add(String.Empty)
                        lPickItem4.SubItems.Add(String.Empty)
                        lPickItem4.SubItems.Add(String.Empty)
                        lPickItem4.SubItems(3).Text = "Z = " + g_z1.ToString
                        lPickItem4.SubItems(2).Text = "Y = " + g_y1.ToString
                        lPickItem4.SubItems(1).Text = "X = " + g_x1.ToString
                        lPickItem4.Tag = g_line.EndPoint


                        Dim g_x2 As Double = Math.Round(g_line.Normal.X, nr_dezim)
                        Dim g_y2 As Double = Math.Round(g_line.Normal.Y, nr_dezim)
                        Dim g_z2 As Double = Math.Round(g_line.Normal.Z, nr_dezim)
                        lPickItem5 = ListView1.Items.Add("Normal Vector")
                        lPickItem5.SubItems.Add(String.Empty)
                        lPickItem5.SubItems.Add(String.Empty)
                        lPickItem5.SubItems.Add(String.Empty)
                        lPickItem5.SubItems(3).Text = "Z = " + g_z2.ToString
                        lPickItem5.SubItems(2).Text = "Y = " + g_y2.ToString
                        lPickItem5.SubItems(1).Text = "X = " + g_x2.ToString
                        lPickItem5.Tag = New Point3d(g_line.Normal.ToArray())

                        Dim lpickItem6 As ListViewItem
                        lpickItem6 = ListView1.Items.Add("Color")
                        lpickItem6.SubItems.Add(String.Empty)
                        lpickItem6.SubItems.Add(String.Empty)
                        lpickItem6.SubItems.Add(String.Empty)
                        lpickItem6.SubItems(1).Text = "= " + g_line.ColorIndex.ToString

                    End If
                    ' Circle rows add a center point and a radius between the linetype and the
                    ' normal.
                    If TypeOf (g_ent) Is Circle Then
                        Dim g_circle As Circle = g_ent
                        Dim lPickItem As ListViewItem
                        Dim lPickItem1 As ListViewItem
                        Dim lPickItem2 As ListViewItem
                        Dim lPickItem3 As ListViewItem
                        Dim lPickItem4 As ListViewItem
                        Dim lPickItem5 As ListViewItem
                        Dim lPickItem6 As ListViewItem

                        lPickItem = ListView1.Items.Add("Object")
                        lPickItem.SubItems.Add(String.Empty)
                        lPickItem.SubItems.Add(String.Empty)
                        lPickItem.SubItems.Add(String.Empty)
                        lPickItem.SubItems(1).Text = "= " + "Circle"

                        lPickItem1 = ListView1.Items.Add("Layer")
                        lPickItem1.SubItems.Add(String.Empty)
                        lPickItem1.SubItems.Add(String.Empty)
                        lPickItem1.SubItems.Add(String.Empty)
                        lPickItem1.SubItems(1).Text = "= " + g_circle.Layer.ToString

                        lPickItem2 = ListView1.Items.Add("Linetype")
                        lPickItem2.SubItems.Add(String.Empty)
                        lPickItem2.SubItems.Add(String.Empty)
                        lPickItem2.SubItems.Add(String.Empty)
                        lPickItem2.SubItems(1).Text = "= " + g_circle.Linetype.ToString

                        ' Center components are rounded for display; the exact Point3d is kept in
                        ' Tag.
                        Dim g_x As Double = Math.Round(g_circle.Center.X, nr_dezim)
                        Dim g_y As Double = Math.Round(g_circle.Center.Y, nr_dezim)
                        Dim g_z As Double = Math.Round(g_circle.Center.Z, nr_dezim)
                        lPickItem3 = ListView1.Items.Add("Circle Center")
                        lPickItem3.SubItems.Add(String.Empty)
                        lPickItem3.SubItems.Add(String.Empty)
                        lPickItem3.SubItems.Add(String.Empty)
                        lPickItem3.SubItems(3).Text = "Z = " + g_z.ToString
                        lPickItem3.SubItems(2).Text = "Y = " + g_y.ToString
                        lPickItem3.SubItems(1).Text = "X = " + g_x.ToString
                        lPickItem3.Tag = g_circle.Center

                        ' The radius is shown rounded, and Tag keeps the exact Double, which
                        ' replaces the parsed text in Button9. Example: a radius of 2.499999 with
                        ' LUPREC 4 shows "= 2.5", but the filter still compares against 2.499999.
                        Dim g_rad As Double = Math.Round(g_circle.Radius, nr_dezim)
                        lPickItem4 = ListView1.Items.Add("Circle Radius")
                        lPickItem4.SubItems.Add(String.Empty)
                        lPickItem4.SubItems.Add(String.Empty)
                        lPickItem4.SubItems.Add(String.Empty)
                        lPickItem4.SubItems(1).Text = "= " + g_rad.ToString
                        lPickItem4.Tag = g_circle.Radius

                        Dim g_x1 As Double = Math.Round(g_circle.Normal.X, nr_dezim)
                        Dim g_y1 As Double = Math.Round(g_circle.Normal.Y, nr_dezim)
                        Dim g_z1 As Double = Math.Round(g_circle.Normal.Z, nr_dezim)
                        lPickItem5 = ListView1.Items.Add("Normal Vector")
                        lPickItem5.SubItems.Add(String.Empty)
                        lPickItem5.SubItems.Add(String.Empty)
                        lPickItem5.SubItems.Add(String.Empty)
                        lPickItem5.SubItems(3).Text = "Z = " + g_z1.ToString
                        lPickItem5.SubItems(2).Text = "Y = " + g_y1.ToString
                        lPickItem5.SubItems(1).Text = "X = " + g_x1.ToString
                        lPickItem5.Tag = New Point3d(g_circle.Normal.ToArray())

                        lPickItem6 = ListView1.Items.Add("Color")
                        lPickItem6.SubItems.Add(String.Empty)
                        lPickItem6.SubItems.Add(String.Empty)
                        lPickItem6.SubItems.Add(String.Empty)
                        lPickItem6.SubItems(1).Text = "= " + g_circle.ColorIndex.ToString

                    End If
                    ' Arc rows mirror the circle rows under the names "Arc Center" and "Arc
                    ' Radius". Button9 maps these names to the same group codes as the circle
                    ' rows.
                    If TypeOf (g_ent) Is Arc Then
                        Dim g_arc As Arc = g_ent
                        Dim lPickItem As ListViewItem
                        Dim lPickItem1 As ListViewItem
                        Dim lPickItem2 As ListViewItem
                        Dim lPickItem3 As ListViewItem
                        Dim lPickItem4 As ListViewItem
                        Dim lPickItem5 As ListViewItem
                        Dim lPickItem6 As ListViewItem

                        lPickItem = ListView1.Items.Add("Object")
                        lPickItem.SubItems.Add(String.Empty)
                        lPickItem.SubItems.Add(String.Empty)
                        lPickItem.SubItems.Add(String.Empty)
                        lPickItem.SubItems(1).Text = "= " + "Arc"

                        lPickItem1 = ListView1.Items.Add("Layer")
                        lPickItem1.SubItems.Add(String.Empty)
                        lPickItem1.SubItems.Add(String.Empty)
                        lPickItem1.SubItems.Add(String.Empty)
                        lPickItem1.SubItems(1).Text = "= " + g_arc.Layer.ToString

                        lPickItem2 = ListView1.Items.Add("Linetype")
                        lPickItem2.SubItems.Add(String.Empty)
                        lPickItem2.SubItems.Add(String.Empty)
                        lPickItem2.SubItems.Add(String.Empty)
                        lPickItem2.SubItems(1).Text = "= " + g_arc.Linetype.ToString

                        ' Arc center: rounded text, exact Point3d in Tag.
                        Dim g_x As Double = Math.Round(g_arc.Center.X, nr_dezim)
                        Dim g_y As Double = Math.Round(g_arc.Center.Y, nr_dezim)
                        Dim g_z As Double = Math.Round(g_arc.Center.Z, nr_dezim)
                        lPickItem3 = ListView1.Items.Add("Arc Center")
                        lPickItem3.SubItems.Add(String.Empty)
                        lPickItem3.SubItems.Add(String.Empty)
                        lPickItem3.SubItems.Add(String.Empty)
                        lPickItem3.SubItems(3).Text = "Z = " + g_z.ToString
                        lPickItem3.SubItems(2).Text = "Y = " + g_y.ToString
                        lPickItem3.SubItems(1).Text = "X = " + g_x.ToString
                        lPickItem3.Tag = g_arc.Center

                        ' Same radius handling as for circles: rounded text, exact Double in Tag.
                        Dim g_rad As Double = Math.Round(g_arc.Radius, nr_dezim)
                        lPickItem4 = ListView1.Items.Add("Arc Radius")
                        lPickItem4.SubItems.Add(String.Empty)
                        lPickItem4.SubItems.Add(String.Empty)
                        lPickItem4.SubItems.Add(String.Empty)
                        lPickItem4.SubItems(1).Text = "= " + g_rad.ToString
                        lPickItem4.Tag = g_arc.Radius

                        Dim g_x1 As Double = Math.Round(g_arc.Normal.X, nr_dezim)
                        Dim g_y1 As Double = Math.Round(g_arc.Normal.Y, nr_dezim)
                        Dim g_z1 As Double = Math.Round(g_arc.Normal.Z, nr_dezim)
                        lPickItem5 = ListView1.Items.Add("Normal Vector")
                        lPickItem5.SubItems.Add(String.Empty)
                        lPickItem5.SubItems.Add(String.Empty)
                        lPickItem5.SubItems.Add(String.Empty)
                        lPickItem5.SubItems(3).Text = "Z = " + g_z1.ToString
                        lPickItem5.SubItems(2).Text = "Y = " + g_y1.ToString
                        lPickItem5.SubItems(1).Text = "X = " + g_x1.ToString
                        lPickItem5.Tag = New Point3d(g_arc.Normal.ToArray())

                        lPickItem6 = ListView1.Items.Add("Color")
                        lPickItem6.SubItems.Add(String.Empty)
                        lPickItem6.SubItems.Add(String.Empty)
                        lPickItem6.SubItems.Add(String.Empty)
                        lPickItem6.SubItems(1).Text = "= " + g_arc.ColorIndex.ToString

                    End If
                    ' Polyline rows hold elevation and thickness instead of points. Button9 maps
                    ' "= Polyline" to the LWPolyline type name.
                    If TypeOf (g_ent) Is Polyline Then
                        Dim g_poly As Polyline = g_ent
                        Dim lPickItem As ListViewItem
                        Dim lPickItem1 As ListViewItem
                        Dim lPickItem2 As ListViewItem
                        Dim lPickItem3 As ListViewItem
                        Dim lPickItem4 As ListViewItem
                        Dim lPickItem5 As ListViewItem

                        lPickItem = ListView1.Items.Add("Object")
                        lPickItem.SubItems.Add(String.Empty)
                        lPickItem.SubItems.Add(String.Empty)
                        lPickItem.SubItems.Add(String.Empty)
                        lPickItem.SubItems(1).Text = "= " + "Polyline"

                        lPickItem1 = ListView1.Items.Add("Layer")
                        lPickItem1.SubItems.Add(String.Empty)
                        lPickItem1.SubItems.Add(String.Empty)
                        lPickItem1.SubItems.Add(String.Empty)
                        lPickItem1.SubItems(1).Text = "= " + g_poly.Layer.ToString

                        lPickItem2 = ListView1.Items.Add("Linetype")
                        lPickItem2.SubItems.Add(String.Empty)
                        lPickItem2.SubItems.Add(String.Empty)
                        lPickItem2.SubItems.Add(String.Empty)
                        lPickItem2.SubItems(1).Text = "= " + g_poly.Linetype.ToString

                        ' Elevation keeps its exact Double in Tag; the text is rounded to LUPREC.
                        Dim g_elev As Double = Math.Round(g_poly.Elevation, nr_dezim)
                        lPickItem3 = ListView1.Items.Add("Elevation")
                        lPickItem3.SubItems.Add(String.Empty)
                        lPickItem3.SubItems.Add(String.Empty)
                        lPickItem3.SubItems.Add(String.Empty)
                        lPickItem3.SubItems(1).Text = "= " + g_elev.ToString
                        lPickItem3.Tag = g_poly.Elevation

                        ' Thickness is shown rounded; the exact value is kept in Tag.
                        Dim g_thick As Double = Math.Round(g_poly.Thickness, nr_dezim)
                        lPickItem4 = ListView1.Items.Add("Thickness")
                        lPickItem4.SubItems.Add(String.Empty)
                        lPickItem4.SubItems.Add(String.Empty)
                        lPickItem4.SubItems.Add(String.Empty)
                        lPickItem4.SubItems(1).Text = "= " + g_thick.ToString
                        lPickItem4.Tag = g_poly.Thickness

                        Dim lpickItem6 As ListViewItem
                        lpickItem6 = ListView1.Items.Add("Color")
                        lpickItem6.SubItems.Add(String.Empty)
                        lpickItem6.SubItems.Add(String.Empty)
                        lpickItem6.SubItems.Add(String.Empty)
                        lpickItem6.SubItems(1).Text = "= " + g_poly.ColorIndex.ToString

                    End If
                    ' Text rows are added in their own order (color before position, normal last),
                    ' which only sets the order of these entries in the filter.
                    If TypeOf (g_ent) Is DBText Then
                        Dim g_dbtext As DBText = g_ent
                        Dim lPickItem As ListViewItem
                        Dim lPickItem1 As ListViewItem
                        Dim lPickItem2 As ListViewItem
                        Dim lPickItem3 As ListViewItem
                        Dim lPickItem4 As ListViewItem
                        Dim lPickItem5 As ListViewItem
                        Dim lPickItem6 As ListViewItem
                        Dim lPickItem7 As ListViewItem
                        Dim lPickItem8 As ListViewItem
                        Dim lPickItem9 As ListViewItem

                        lPickItem = ListView1.Items.Add("Object")
                        lPickItem.SubItems.Add(String.Empty)
                        lPickItem.SubItems.Add(String.Empty)
                        lPickItem.SubItems.Add(String.Empty)
                        lPickItem.SubItems(1).Text = "= " + "Text"

                        lPickItem2 = ListView1.Items.Add("Layer")
                        lPickItem2.SubItems.Add(String.Empty)
                        lPickItem2.SubItems.Add(String.Empty)
                        lPickItem2.SubItems.Add(String.Empty)
                        lPickItem2.SubItems(1).Text = "= " + g_dbtext.Layer.ToString

                        lPickItem3 = ListView1.Items.Add("Linetype")
                        lPickItem3.SubItems.Add(String.Empty)
                        lPickItem3.SubItems.Add(String.Empty)
                        lPickItem3.SubItems.Add(String.Empty)
                        lPickItem3.SubItems(1).Text = "= " + g_dbtext.Linetype.ToString

                        lPickItem1 = ListView1.Items.Add("Color")
                        lPickItem1.SubItems.Add(String.Empty)
                        lPickItem1.SubItems.Add(String.Empty)
                        lPickItem1.SubItems.Add(String.Empty)
                        lPickItem1.SubItems(1).Text = "= " + g_dbtext.ColorIndex.ToString

                        ' The text position is rounded for display; the exact point is kept in
                        ' Tag.
                        Dim g_x As Double = Math.Round(g_dbtext.Position.X, nr_dezim)
                        Dim g_y As Double = Math.Round(g_dbtext.Position.Y, nr_dezim)
                        Dim g_z As Double = Math.Round(g_dbtext.Position.Z, nr_dezim)
                        lPickItem5 = ListView1.Items.Add("Text Position")
                        lPickItem5.SubItems.Add(String.Empty)
                        lPickItem5.SubItems.Add(String.Empty)
                        lPickItem5.SubItems.Add(String.Empty)
                        lPickItem5.SubItems(3).Text = "Z = " + g_z.ToString
                        lPickItem5.SubItems(2).Text = "Y = " + g_y.ToString
                        lPickItem5.SubItems(1).Text = "X = " + g_x.ToString
                        lPickItem5.Tag = g_dbtext.Position

                        ' Height keeps its exact value in Tag, like the radius rows do.
                        Dim g_hieght As Double = Math.Round(g_dbtext.Height, nr_dezim)
                        lPickItem6 = ListView1.Items.Add("Text Height")
                        lPickItem6.SubItems.Add(String.Empty)
                        lPickItem6.SubItems.Add(String.Empty)
                        lPickItem6.SubItems.Add(String.Empty)
                        lPickItem6.SubItems(1).Text = "= " + g_hieght.ToString
                        lPickItem6.Tag = g_dbtext.Height

                        lPickItem7 = ListView1.Items.Add("Text Value")
                        lPickItem7.SubItems.Add(String.Empty)
                        lPickItem7.SubItems.Add(String.Empty)
                        lPickItem7.SubItems.Add(String.Empty)
                        ' The text string is shown as is; Button9 escapes wildcard characters
                        ' before putting it in the filter.
                        lPickItem7.SubItems(1).Text = "= " + g_dbtext.TextString.ToString

                        ' Like block rotation, this is shown unrounded and read back from the text
                        ' by Button9.
                        Dim g_rot As Double = g_dbtext.Rotation
                        lPickItem8 = ListView1.Items.Add("Text Rotation")
                        lPickItem8.SubItems.Add(String.Empty)
                        lPickItem8.SubItems.Add(String.Empty)
                        lPickItem8.SubItems.Add(String.Empty)
                        lPickItem8.SubItems(1).Text = "= " + g_rot.ToString

                        lPickItem9 = ListView1.Items.Add("Text Style Name")
                        lPickItem9.SubItems.Add(String.Empty)
                        lPickItem9.SubItems.Add(String.Empty)
                        lPickItem9.SubItems.Add(String.Empty)
                        ' The style name is copied as text and later matched under the text style
                        ' group.
                        lPickItem9.SubItems(1).Text = "= " + g_dbtext.TextStyleName.ToString

                        Dim g_x1 As Double = Math.Round(g_dbtext.Normal.X, nr_dezim)
                        Dim g_y1 As Double = Math.Round(g_dbtext.Normal.Y, nr_dezim)
                        Dim g_z1 As Double = Math.Round(g_dbtext.Normal.Z, nr_dezim)
                        lPickItem4 = ListView1.Items.Add("Normal Vector")
                        lPickItem4.SubItems.Add(String.Empty)
                        lPickItem4.SubItems.Add(String.Empty)
                        lPickItem4.SubItems.Add(String.Empty)
                        lPickItem4.SubItems(3).Text = "Z = " + g_z1.ToString
                        lPickItem4.SubItems(2).Text = "Y = " + g_y1.ToString
                        lPickItem4.SubItems(1).Text = "X = " + g_x1.ToString
                        lPickItem4.Tag = New Point3d(g_dbtext.Normal.ToArray())

                    End If

                    ' Commit ends the transaction; nothing was modified, so no drawing data
                    ' changes.
                    g_tr.Commit()
                    g_tr.Dispose()
                End Using

            Case Bricscad.EditorInput.PromptStatus.Cancel
                Exit Sub

            Case Bricscad.EditorInput.PromptStatus.Error
                Exit Sub
        End Select

    End Sub

    ''' <summary>
    ''' Removes every row, so the next Button9 click with the list empty just closes the form.
    ''' </summary>
    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        ListView1.Items.Clear()
    End Sub

    ''' <summary>
    ''' Removes the first selected row. With nothing selected the index raises an error, which On
    ''' Error Resume Next swallows, so the click does nothing.
    ''' </summary>
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        On Error Resume Next
        ListView1.SelectedItems(0).Remove()
    End Sub


    ''' <summary>
    ''' The Delete key does the same as Button7, but checks the selection count instead of trapping
    ''' the error.
    ''' </summary>
    Private Sub FormFilter_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Delete Then
            If Me.ListView1.SelectedItems.Count = 0 Then Exit Sub
            Dim selItem As ListViewItem = Me.ListView1.SelectedItems.Item(0)
            Me.ListView1.Items.Remove(selItem)
        End If
    End Sub

    ''' <summary>
    ''' Turns each row into one TypedValue at the same index, builds a SelectionFilter from them,
    ''' and asks the user to select objects through it. The objects selected are then made the
    ''' current selection. With no rows, the form closes and no selection is requested.
    ''' </summary>
    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click

        If ListView1.Items.Count < 1 Then
            Me.Close()
            Exit Sub
        End If


        Dim doc As Document = Bricscad.ApplicationServices.Application.DocumentManager().MdiActiveDocument
        Dim db As Database = doc.Database


        ' lb is the last row index; VB arrays are declared by upper bound, so tvs gets exactly one
        ' slot per row.
        Dim lb As Integer = ListView1.Items.Count - 1

        Dim tvs(lb) As TypedValue

        ' The row names are tested one after another. Each name matches a single block, so each
        ' index is set once before the Tag override at the end of the loop.
        For i = 0 To lb
            If ListView1.Items(i).Text = "Object" Then
                If ListView1.Items(i).SubItems(1).Text = "= Block" Then
                    ' These are group 0 entity type names: Block maps to INSERT and Polyline to
                    ' LWPOLYLINE, the names used for block references and lightweight polylines.
                    tvs.SetValue(New TypedValue(DxfCode.Start, "INSERT"), i)
                End If
                If ListView1.Items(i).SubItems(1).Text = "= Line" Then
                    ' The type value is a wildcard pattern in which a comma separates
                    ' alternatives.
                    tvs.SetValue(New TypedValue(DxfCode.Start, ",Line"), i)
                End If
                If ListView1.Items(i).SubItems(1).Text = "= Circle" Then
                    tvs.SetValue(New TypedValue(DxfCode.Start, ",Circle"), i)
                End If
                If ListView1.Items(i).SubItems(1).Text = "= Arc" Then
                    tvs.SetValue(New TypedValue(DxfCode.Start, ",Arc"), i)
                End If
                If ListView1.Items(i).SubItems(1).Text = "= Polyline" Then
                    tvs.SetValue(New TypedValue(DxfCode.Start, ",LWPolyline"), i)
                End If
                If ListView1.Items(i).SubItems(1).Text = "= Text" Then
                    tvs.SetValue(New TypedValue(DxfCode.Start, ",Text"), i)
                End If
            End If
            If ListView1.Items(i).Text = "Layer" Then
                Dim r_layer As String
                ' Mid$ is 1-based, so starting at 3 drops the "= " prefix. Example: "= Walls"
                ' gives "Walls", matched under the layer group (8).
                r_layer = Mid$(ListView1.Items(i).SubItems(1).Text, 3)
                tvs.SetValue(New TypedValue(DxfCode.LayerName, r_layer), i)
            End If
            If ListView1.Items(i).Text = "Linetype" Then
                Dim r_linetype As String
                r_linetype = Mid$(ListView1.Items(i).SubItems(1).Text, 3)
                ' The linetype goes under group 6 as the bare name after "= ".
                tvs.SetValue(New TypedValue(DxfCode.LinetypeName, r_linetype), i)
            End If
            If ListView1.Items(i).Text = "Block Name" Then
                Dim r_block As String
                r_block = Mid$(ListView1.Items(i).SubItems(1).Text, 3)
                ' The block name goes under group 2, compared with the name shown after "= ".
                tvs.SetValue(New TypedValue(DxfCode.BlockName, r_block), i)
            End If
            If ListView1.Items(i).Text = "Block Position" Then
                Dim g_x As String
                Dim g_y As String
                Dim g_z As String
                ' Starting at 5 drops "X = ", "Y = " or "Z = ". Example: "X = 12.5" gives "12.5".
                ' CDbl reads this in the current culture, which is why Button3 and Button5
                ' normalise the decimal separator.
                g_x = Mid$(ListView1.Items(i).SubItems(1).Text, 5)
                g_y = Mid$(ListView1.Items(i).SubItems(2).Text, 5)
                g_z = Mid$(ListView1.Items(i).SubItems(3).Text, 5)
                Dim ptip As New Point3d(CDbl(g_x), CDbl(g_y), CDbl(g_z))
                ' The whole point goes into one TypedValue under the X-coordinate group (10).
                tvs.SetValue(New TypedValue(DxfCode.XCoordinate, ptip), i)

            End If
            If ListView1.Items(i).Text = "Normal Vector" Then
                Dim g_x As String
                Dim g_y As String
                Dim g_z As String
                g_x = Mid$(ListView1.Items(i).SubItems(1).Text, 5)
                g_y = Mid$(ListView1.Items(i).SubItems(2).Text, 5)
                g_z = Mid$(ListView1.Items(i).SubItems(3).Text, 5)
                Dim pn As New Point3d(CDbl(g_x), CDbl(g_y), CDbl(g_z))
                ' The normal goes under group 210 as a Point3d, the same type held in the Tag of a
                ' picked normal.
                tvs.SetValue(New TypedValue(DxfCode.Normal, pn), i)

            End If
            If ListView1.Items(i).Text = "Block Rotation" Then
                Dim rotat As String
                rotat = Mid$(ListView1.Items(i).SubItems(1).Text, 3)
                ' Rotation is compared under the angle group (50) as a Double read from the text.
                tvs.SetValue(New TypedValue(DxfCode.Angle, CDbl(rotat)), i)

            End If
            If ListView1.Items(i).Text = "Color" Then
                Dim color As String
                color = Mid$(ListView1.Items(i).SubItems(1).Text, 3)
                ' CShort turns the text into the Short value used with the color group (62).
                tvs.SetValue(New TypedValue(DxfCode.Color, CShort(color)), i)

            End If
            ' The line start point uses group 10, like the block position and the centers.
            If ListView1.Items(i).Text = "Line Start" Then
                Dim g_x As String
                Dim g_y As String
                Dim g_z As String
                g_x = Mid$(ListView1.Items(i).SubItems(1).Text, 5)
                g_y = Mid$(ListView1.Items(i).SubItems(2).Text, 5)
                g_z = Mid$(ListView1.Items(i).SubItems(3).Text, 5)

                Dim ptip1 As New Point3d(CDbl(g_x), CDbl(g_y), CDbl(g_z))
                tvs.SetValue(New TypedValue(DxfCode.XCoordinate, ptip1), i)

            End If
            If ListView1.Items(i).Text = "Line End" Then
                Dim g_x As String
                Dim g_y As String
                Dim g_z As String
                g_x = Mid$(ListView1.Items(i).SubItems(1).Text, 5)
                g_y = Mid$(ListView1.Items(i).SubItems(2).Text, 5)
                g_z = Mid$(ListView1.Items(i).SubItems(3).Text, 5)

                Dim ptip1 As New Point3d(CDbl(g_x), CDbl(g_y), CDbl(g_z))
                ' Group 11 is the second point group; only the line end point uses it.
                tvs.SetValue(New TypedValue(11, ptip1), i)

            End If
            ' The circle center uses group 10 as a single Point3d.
            If ListView1.Items(i).Text = "Circle Center" Then
                Dim g_x As String
                Dim g_y As String
                Dim g_z As String
                g_x = Mid$(ListView1.Items(i).SubItems(1).Text, 5)
                g_y = Mid$(ListView1.Items(i).SubItems(2).Text, 5)
                g_z = Mid$(ListView1.Items(i).SubItems(3).Text, 5)

                Dim ptip1 As New Point3d(CDbl(g_x), CDbl(g_y), CDbl(g_z))
                tvs.SetValue(New TypedValue(DxfCode.XCoordinate, ptip1), i)

            End If
            If ListView1.Items(i).Text = "Circle Radius" Then
                Dim g_rad As String
                g_rad = Mid$(ListView1.Items(i).SubItems(1).Text, 3)
                ' Radius goes under DxfCode.Real, group 40; text height below uses the same group.
                tvs.SetValue(New TypedValue(DxfCode.Real, CDbl(g_rad)), i)

            End If
            If ListView1.Items(i).Text = "Elevation" Then
                Dim g_elev As String
                g_elev = Mid$(ListView1.Items(i).SubItems(1).Text, 3)
                ' Elevation (group 38) and thickness (group 39) are both sent as Doubles read from
                ' the text.
                tvs.SetValue(New TypedValue(DxfCode.Elevation, CDbl(g_elev)), i)

            End If
            If ListView1.Items(i).Text = "Thickness" Then
                Dim g_thick As String
                g_thick = Mid$(ListView1.Items(i).SubItems(1).Text, 3)
                tvs.SetValue(New TypedValue(DxfCode.Thickness, CDbl(g_thick)), i)

            End If
            ' The arc center is handled exactly like the circle center.
            If ListView1.Items(i).Text = "Arc Center" Then
                Dim g_x As String
                Dim g_y As String
                Dim g_z As String
                g_x = Mid$(ListView1.Items(i).SubItems(1).Text, 5)
                g_y = Mid$(ListView1.Items(i).SubItems(2).Text, 5)
                g_z = Mid$(ListView1.Items(i).SubItems(3).Text, 5)

                Dim ptip1 As New Point3d(CDbl(g_x), CDbl(g_y), CDbl(g_z))
                tvs.SetValue(New TypedValue(DxfCode.XCoordinate, ptip1), i)

            End If
            ' The arc radius is handled exactly like the circle radius.
            If ListView1.Items(i).Text = "Arc Radius" Then
                Dim g_rad As String
                g_rad = Mid$(ListView1.Items(i).SubItems(1).Text, 3)
                tvs.SetValue(New TypedValue(DxfCode.Real, CDbl(g_rad)), i)

            End If
            ' The text position goes under group 10, like the other single points.
            If ListView1.Items(i).Text = "Text Position" Then
                Dim g_x As String
                Dim g_y As String
                Dim g_z As String
                g_x = Mid$(ListView1.Items(i).SubItems(1).Text, 5)
                g_y = Mid$(ListView1.Items(i).SubItems(2).Text, 5)
                g_z = Mid$(ListView1.Items(i).SubItems(3).Text, 5)

                Dim ptip1 As New Point3d(CDbl(g_x), CDbl(g_y), CDbl(g_z))
                tvs.SetValue(New TypedValue(DxfCode.XCoordinate, ptip1), i)

            End If
            ' Height goes under group 40, like the radius rows.
            If ListView1.Items(i).Text = "Text Height" Then
                Dim g_hieght As String
                g_hieght = Mid$(ListView1.Items(i).SubItems(1).Text, 3)
                tvs.SetValue(New TypedValue(DxfCode.Real, CDbl(g_hieght)), i)

            End If
            If ListView1.Items(i).Text = "Text Value" Then
                Dim g_text As String
                g_text = Mid$(ListView1.Items(i).SubItems(1).Text, 3)
                ' A backquote makes the next character literal in a filter pattern, so each of
                ' these seven characters is then matched as itself. Example: "A-1.2" becomes
                ' "A`-1`.2". Only the listed characters are escaped.
                g_text = g_text.Replace(",", "`,")
                g_text = g_text.Replace("#", "`#")
                g_text = g_text.Replace("@", "`@")
                g_text = g_text.Replace(".", "`.")
                g_text = g_text.Replace("*", "`*")
                g_text = g_text.Replace("?", "`?")
                g_text = g_text.Replace("-", "`-")

                tvs.SetValue(New TypedValue(DxfCode.Text, g_text), i)

            End If
            ' Text rotation uses group 50, the same as block rotation.
            If ListView1.Items(i).Text = "Text Rotation" Then
                Dim g_rot As String
                g_rot = Mid$(ListView1.Items(i).SubItems(1).Text, 3)
                tvs.SetValue(New TypedValue(DxfCode.Angle, CDbl(g_rot)), i)

            End If
            ' The style name goes under group 7.
            If ListView1.Items(i).Text = "Text Style Name" Then
                Dim g_style As String
                g_style = Mid$(ListView1.Items(i).SubItems(1).Text, 3)
                tvs.SetValue(New TypedValue(DxfCode.TextStyleName, g_style), i)

            End If

            ' Operator rows become group -4 brackets, and each "<X" and "X>" pair encloses the
            ' conditions listed between them. The user must add begin and end rows in matching,
            ' properly nested pairs, because they go into the filter in list order.
            If ListView1.Items(i).Text = "Operator" Then
                If ListView1.Items(i).SubItems(1).Text = "= **Begin AND" Then
                    tvs.SetValue(New TypedValue(DxfCode.Operator, "<AND"), i)
                End If

                If ListView1.Items(i).SubItems(1).Text = "= **End AND" Then
                    tvs.SetValue(New TypedValue(DxfCode.Operator, "AND>"), i)
                End If

                If ListView1.Items(i).SubItems(1).Text = "= **Begin OR" Then
                    tvs.SetValue(New TypedValue(DxfCode.Operator, "<OR"), i)
                End If

                If ListView1.Items(i).SubItems(1).Text = "= **End OR" Then
                    tvs.SetValue(New TypedValue(DxfCode.Operator, "OR>"), i)
                End If

                If ListView1.Items(i).SubItems(1).Text = "= **Begin XOR" Then
                    tvs.SetValue(New TypedValue(DxfCode.Operator, "<XOR"), i)
                End If

                If ListView1.Items(i).SubItems(1).Text = "= **End XOR" Then
                    tvs.SetValue(New TypedValue(DxfCode.Operator, "XOR>"), i)
                End If

                If ListView1.Items(i).SubItems(1).Text = "= **Begin NOT" Then
                    tvs.SetValue(New TypedValue(DxfCode.Operator, "<NOT"), i)
                End If

                If ListView1.Items(i).SubItems(1).Text = "= **End NOT" Then
                    tvs.SetValue(New TypedValue(DxfCode.Operator, "NOT>"), i)
                End If
            End If
            ' A value taken from a picked object is shown rounded to LUPREC; the filter takes the exact one.
            If ListView1.Items(i).Tag IsNot Nothing Then tvs(i) = New TypedValue(tvs(i).TypeCode, ListView1.Items(i).Tag)

        Next

        ' The filter keeps the entries in row order.
        Dim sf As New SelectionFilter(tvs)
        ' The user selects interactively, and objects that fail the filter are not taken. A
        ' cancelled or failed selection skips the next step and the form just closes.
        Dim psr As PromptSelectionResult = doc.Editor.GetSelection(sf)
        If psr.Status = PromptStatus.OK Then
            Dim ss As SelectionSet = psr.Value

            ' Two Escapes cancel any running command and clear the current selection first.
            ' SendStringToExecute queues both strings to run after this handler returns, in the
            ' order they were sent.
            doc.SendStringToExecute(ChrW(27) & ChrW(27), True, False, False) 'To reset previous selection
            ' In AutoLISP, ssget "_P" fetches the previous selection set, the one just made
            ' through GetSelection. sssetfirst nil with that set makes it the active, gripped
            ' selection; the trailing space submits the expression.
            doc.SendStringToExecute("(sssetfirst nil (ssget " & Chr(34) & "_P" & Chr(34) & " )) ", True, False, False)

        End If
        ' Closes whether or not a selection was made; the queued strings still run afterwards.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Sets the starting state: the three comparison combo boxes are fixed at "=" and disabled, all
    ''' text boxes are disabled, and ComboBox1 shows "Arc". That matches the state
    ''' SelectedIndexChanged sets for an entity type.
    ''' </summary>
    Private Sub FormFilter_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Button2.Enabled = False

        ComboBox2.Text = "="
        ComboBox3.Text = "="
        ComboBox4.Text = "="
        ComboBox2.Enabled = False
        ComboBox3.Enabled = False
        ComboBox4.Enabled = False
        TextBox1.Enabled = False
        TextBox2.Enabled = False
        TextBox3.Enabled = False

        ComboBox1.Text = "Arc"
        ComboBox1.Items.Add("Arc")
        ComboBox1.Items.Add("Arc Center")
        ComboBox1.Items.Add("Arc Radius")
        ComboBox1.Items.Add("Block")
        ComboBox1.Items.Add("Block Name")
        ComboBox1.Items.Add("Block Position")
        ComboBox1.Items.Add("Block Rotation")
        ComboBox1.Items.Add("Circle")
        ComboBox1.Items.Add("Circle Center")
        ComboBox1.Items.Add("Circle Radius")
        ComboBox1.Items.Add("Color")
        ComboBox1.Items.Add("Elevation")
        ComboBox1.Items.Add("Layer")
        ComboBox1.Items.Add("Line")
        ComboBox1.Items.Add("Line End")
        ComboBox1.Items.Add("Line Start")
        ComboBox1.Items.Add("Linetype")
        ComboBox1.Items.Add("Normal Vector")
        ComboBox1.Items.Add("Polyline")
        ComboBox1.Items.Add("Text")
        ComboBox1.Items.Add("Text Height")
        ComboBox1.Items.Add("Text Position")
        ComboBox1.Items.Add("Text Rotation")
        ComboBox1.Items.Add("Text Style Name")
        ComboBox1.Items.Add("Text Value")
        ComboBox1.Items.Add("Thickness")
        ' Operator choices start with "**" so they cannot be taken for property names. Button3 and
        ' Button5 store them under an "Operator" row, and Button9 compares the full text, such as
        ' "= **Begin AND".
        ComboBox1.Items.Add("**Begin AND")
        ComboBox1.Items.Add("**End AND")
        ComboBox1.Items.Add("**Begin OR")
        ComboBox1.Items.Add("**End OR")
        ComboBox1.Items.Add("**Begin NOT")
        ComboBox1.Items.Add("**End NOT")
        ComboBox1.Items.Add("**Begin XOR")
        ComboBox1.Items.Add("**End XOR")
    End Sub

    ''' <summary>
    ''' Appends one row from ComboBox1 and the text boxes. The choice falls into one of five groups
    ''' (entity type, operator, text value, single number, three coordinates), and each group writes
    ''' the row format Button9 expects. A ComboBox1 text outside these groups adds nothing. Rows
    ''' added here have no Tag, so Button9 always reads their values from the text.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' Errors are trapped instead of thrown; Err.Number is reset, then checked after the CDbl
        ' calls to catch bad numbers.
        On Error Resume Next
        Err.Number = 0
        ' Type rows are always named "Object", with the chosen type in sub-item 1.
        If ComboBox1.Text = "Arc" Or ComboBox1.Text = "Line" Or ComboBox1.Text = "Text" Or _
            ComboBox1.Text = "Block" Or ComboBox1.Text = "Circle" Or ComboBox1.Text = "Polyline" Then
            Dim lPickItem As ListViewItem
            lPickItem = ListView1.Items.Add("Object")
            lPickItem.SubItems.Add(String.Empty)
            lPickItem.SubItems.Add(String.Empty)
            lPickItem.SubItems.Add(String.Empty)
            lPickItem.SubItems(1).Text = "= " + ComboBox1.Text
        End If

        ' Operator rows keep the full choice text, "**" included, in sub-item 1.
        If ComboBox1.Text = "**Begin AND" Or ComboBox1.Text = "**End AND" Or ComboBox1.Text = "**Begin OR" _
            Or ComboBox1.Text = "**End OR" Or ComboBox1.Text = "**Begin XOR" Or ComboBox1.Text = "**End XOR" _
            Or ComboBox1.Text = "**Begin NOT" Or ComboBox1.Text = "**End NOT" Then
            Dim lPickItem As ListViewItem
            lPickItem = ListView1.Items.Add("Operator")
            lPickItem.SubItems.Add(String.Empty)
            lPickItem.SubItems.Add(String.Empty)
            lPickItem.SubItems.Add(String.Empty)
            lPickItem.SubItems(1).Text = "= " + ComboBox1.Text
        End If

        ' Name and text rows store TextBox1 exactly as typed, after refusing an empty box.
        If ComboBox1.Text = "Block Name" Or ComboBox1.Text = "Text Style Name" _
            Or ComboBox1.Text = "Text Value" Or ComboBox1.Text = "Layer" Or ComboBox1.Text = "Linetype" Then
            If TextBox1.Text = "" Then
                MsgBox("Please write the appropriate data", vbOKOnly, "Filter command")
                Exit Sub
            End If
            Dim lPickItem2 As ListViewItem
            lPickItem2 = ListView1.Items.Add(ComboBox1.Text)
            lPickItem2.SubItems.Add(String.Empty)
            lPickItem2.SubItems.Add(String.Empty)
            lPickItem2.SubItems.Add(String.Empty)
            lPickItem2.SubItems(1).Text = "= " + TextBox1.Text
        End If


        ' A single-number row is added only if TextBox1 converts to a Double.
        If ComboBox1.Text = "Arc Radius" Or ComboBox1.Text = "Block Rotation" _
            Or ComboBox1.Text = "Circle Radius" Or ComboBox1.Text = "Color" _
            Or ComboBox1.Text = "Elevation" _
            Or ComboBox1.Text = "Text Height" Or ComboBox1.Text = "Text Rotation" _
            Or ComboBox1.Text = "Thickness" Then

            If TextBox1.Text = "" Then
                MsgBox("Please write the appropriate data", vbOKOnly, "Filter command")
                Exit Sub
            End If

            ' Formatting 0.6 in the current culture reveals its decimal separator: "0.6" has "."
            ' at position 2, "0,6" has ",". The typed text is then rewritten to that separator.
            ' Example: under a dot culture, "2,5" becomes "2.5", and CDbl here and in Button9
            ' reads it as 2.5.
            Dim glen As Double
            glen = 0.6
            If Mid$(glen.ToString, 2, 1) = "." Then
                TextBox1.Text = TextBox1.Text.Replace(",", ".")
            End If
            If Mid$(glen.ToString, 2, 1) = "," Then
                TextBox1.Text = TextBox1.Text.Replace(".", ",")
            End If
            Dim nr_val1 As Double = 0

            Err.Number = 0
            ' This only validates; the row stores the normalised TextBox1 text, not nr_val1.
            nr_val1 = CDbl(Me.TextBox1.Text)

            If Err.Number <> 0 Then
                MsgBox("Data were entered in the wrong format", vbOKOnly, "Filter command")
                Err.Number = 0
                Exit Sub
            Else


                Dim lPickItem3 As ListViewItem
                lPickItem3 = ListView1.Items.Add(ComboBox1.Text)
                lPickItem3.SubItems.Add(String.Empty)
                lPickItem3.SubItems.Add(String.Empty)
                lPickItem3.SubItems.Add(String.Empty)
                ' The row keeps the text, so Button9 reads it again with CDbl, and a Color value
                ' must also pass CShort there.
                lPickItem3.SubItems(1).Text = "= " + TextBox1.Text
            End If

        End If


        ' Coordinate rows need all three boxes filled and convertible.
        If ComboBox1.Text = "Arc Center" Or ComboBox1.Text = "Block Position" Or ComboBox1.Text = "Circle Center" _
            Or ComboBox1.Text = "Line End" Or ComboBox1.Text = "Line Start" Or ComboBox1.Text = "Normal Vector" _
            Or ComboBox1.Text = "Text Position" Then

            If TextBox1.Text = "" Or TextBox2.Text = "" Or TextBox3.Text = "" Then
                MsgBox("Please write the appropriate data", vbOKOnly, "Filter command")
                Exit Sub
            End If

            ' Same separator detection as for single numbers, applied to each of the three boxes.
            Dim glen As Double
            glen = 0.6
            If Mid$(glen.ToString, 2, 1) = "." Then
                TextBox1.Text = TextBox1.Text.Replace(",", ".")
            End If
            If Mid$(glen.ToString, 2, 1) = "." Then
                TextBox2.Text = TextBox2.Text.Replace(",", ".")
            End If
            If Mid$(glen.ToString, 2, 1) = "." Then
                TextBox3.Text = TextBox3.Text.Replace(",", ".")
            End If

            If Mid$(glen.ToString, 2, 1) = "," Then
                TextBox1.Text = TextBox1.Text.Replace(".", ",")
            End If
            If Mid$(glen.ToString, 2, 1) = "," Then
                TextBox2.Text = TextBox2.Text.Replace(".", ",")
            End If
            If Mid$(glen.ToString, 2, 1) = "," Then
                TextBox3.Text = TextBox3.Text.Replace(".", ",")
            End If

            Dim nr_val1 As Double = 0

            Err.Number = 0
            ' Each box must convert; the results are discarded, and Err.Number is checked once
            ' after all three.
            nr_val1 = CDbl(Me.TextBox1.Text)
            nr_val1 = CDbl(Me.TextBox2.Text)
            nr_val1 = CDbl(Me.TextBox3.Text)

            If Err.Number <> 0 Then
                MsgBox("Data were entered in the wrong format", vbOKOnly, "Filter command")
                Exit Sub
            End If

            Dim lPickItem As ListViewItem
            lPickItem = ListView1.Items.Add(ComboBox1.Text)
            lPickItem.SubItems.Add(String.Empty)
            lPickItem.SubItems.Add(String.Empty)
            lPickItem.SubItems.Add(String.Empty)
            ' The "X = ", "Y = ", "Z = " prefixes are four characters long, which is why Button6
            ' and Button9 read from position 5.
            lPickItem.SubItems(1).Text = "X = " + TextBox1.Text
            lPickItem.SubItems(2).Text = "Y = " + TextBox2.Text
            lPickItem.SubItems(3).Text = "Z = " + TextBox3.Text

        End If
    End Sub

    ''' <summary>
    ''' Clears the three text boxes and enables as many as the chosen group needs. That is one for
    ''' names and single numbers, three for coordinates, and none for types and operators. A text
    ''' outside these groups leaves the enabled state as it was.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox3.Text = ""

        If ComboBox1.Text = "Block Name" Or ComboBox1.Text = "Text Style Name" _
            Or ComboBox1.Text = "Text Value" Or ComboBox1.Text = "Layer" Or ComboBox1.Text = "Linetype" Then
            TextBox1.Enabled = True
            TextBox2.Enabled = False
            TextBox3.Enabled = False
        End If

        If ComboBox1.Text = "Arc" Or ComboBox1.Text = "Line" Or ComboBox1.Text = "Text" Or _
           ComboBox1.Text = "Block" Or ComboBox1.Text = "Circle" Or ComboBox1.Text = "Polyline" Then
            TextBox1.Enabled = False
            TextBox2.Enabled = False
            TextBox3.Enabled = False

        End If
        If ComboBox1.Text = "**Begin AND" Or ComboBox1.Text = "**End AND" Or ComboBox1.Text = "**Begin OR" _
           Or ComboBox1.Text = "**End OR" Or ComboBox1.Text = "**Begin XOR" Or ComboBox1.Text = "**End XOR" _
           Or ComboBox1.Text = "**Begin NOT" Or ComboBox1.Text = "**End NOT" Then
            TextBox1.Enabled = False
            TextBox2.Enabled = False
            TextBox3.Enabled = False

        End If

        If ComboBox1.Text = "Arc Radius" Or ComboBox1.Text = "Block Rotation" _
            Or ComboBox1.Text = "Circle Radius" Or ComboBox1.Text = "Color" _
            Or ComboBox1.Text = "Elevation" _
            Or ComboBox1.Text = "Text Height" Or ComboBox1.Text = "Text Rotation" _
            Or ComboBox1.Text = "Thickness" Then
            TextBox1.Enabled = True
            TextBox2.Enabled = False
            TextBox3.Enabled = False

        End If

        If ComboBox1.Text = "Arc Center" Or ComboBox1.Text = "Block Position" Or ComboBox1.Text = "Circle Center" _
            Or ComboBox1.Text = "Line End" Or ComboBox1.Text = "Line Start" Or ComboBox1.Text = "Normal Vector" _
            Or ComboBox1.Text = "Text Position" Then
            TextBox1.Enabled = True
            TextBox2.Enabled = True
            TextBox3.Enabled = True

        End If

    End Sub

    Private Sub ListView1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Loads the selected row into ComboBox1 and the text boxes so Button5 can edit it. With
    ''' nothing selected, reading SelectedItems(0) raises a trapped error, Err.Number becomes
    ''' non-zero, and the handler returns. Name, single-number and coordinate rows are loaded; type
    ''' and operator rows only get the text boxes cleared.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        On Error Resume Next
        Err.Number = 0
        Dim l_item As String
        l_item = ListView1.SelectedItems(0).Text
        If Err.Number <> 0 Then
            Err.Number = 0
            Exit Sub
        End If
        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox3.Text = ""
        If ListView1.SelectedItems(0).Text = "Block Name" Or ListView1.SelectedItems(0).Text = "Text Style Name" _
            Or ListView1.SelectedItems(0).Text = "Text Value" Or ListView1.SelectedItems(0).Text = "Layer" Or ListView1.SelectedItems(0).Text = "Linetype" Then
            TextBox1.Enabled = True
            TextBox2.Enabled = False
            TextBox3.Enabled = False
            ' Starting at 3 removes "= ", so the box holds the bare value.
            TextBox1.Text = Mid$(ListView1.SelectedItems(0).SubItems(1).Text, 3)
            ComboBox1.Text = ListView1.SelectedItems(0).Text
        End If

        If ListView1.SelectedItems(0).Text = "Arc Radius" Or ListView1.SelectedItems(0).Text = "Block Rotation" _
            Or ListView1.SelectedItems(0).Text = "Circle Radius" Or ListView1.SelectedItems(0).Text = "Color" _
            Or ListView1.SelectedItems(0).Text = "Elevation" _
            Or ListView1.SelectedItems(0).Text = "Text Height" Or ListView1.SelectedItems(0).Text = "Text Rotation" _
            Or ListView1.SelectedItems(0).Text = "Thickness" Then
            TextBox1.Enabled = True
            TextBox2.Enabled = False
            TextBox3.Enabled = False
            ' The numeric text goes back without its prefix, in the separator it was stored with.
            TextBox1.Text = Mid$(ListView1.SelectedItems(0).SubItems(1).Text, 3)
            ComboBox1.Text = ListView1.SelectedItems(0).Text

        End If

        If ListView1.SelectedItems(0).Text = "Arc Center" Or ListView1.SelectedItems(0).Text = "Block Position" Or ListView1.SelectedItems(0).Text = "Circle Center" _
            Or ListView1.SelectedItems(0).Text = "Line End" Or ListView1.SelectedItems(0).Text = "Line Start" Or ListView1.SelectedItems(0).Text = "Normal Vector" _
            Or ListView1.SelectedItems(0).Text = "Text Position" Then
            TextBox1.Enabled = True
            TextBox2.Enabled = True
            TextBox3.Enabled = True
            ' Starting at 5 removes "X = ", "Y = " and "Z = ".
            TextBox1.Text = Mid$(ListView1.SelectedItems(0).SubItems(1).Text, 5)
            TextBox2.Text = Mid$(ListView1.SelectedItems(0).SubItems(2).Text, 5)
            TextBox3.Text = Mid$(ListView1.SelectedItems(0).SubItems(3).Text, 5)
            ComboBox1.Text = ListView1.SelectedItems(0).Text
        End If

    End Sub


    ''' <summary>
    ''' Overwrites the selected row with the current ComboBox1 choice and text box values, using the
    ''' same groups and checks as Button3. It returns silently when nothing is selected. It leaves
    ''' the row untouched when required text is empty or does not convert.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        On Error Resume Next
        Err.Number = 0
        Dim l_item As String
        l_item = ListView1.SelectedItems(0).Text

        If Err.Number <> 0 Then
            Err.Number = 0
            Exit Sub
        End If

        If ComboBox1.Text = "Block Name" Or ComboBox1.Text = "Text Style Name" _
            Or ComboBox1.Text = "Text Value" Or ComboBox1.Text = "Layer" Or ComboBox1.Text = "Linetype" Then
            If TextBox1.Text = "" Then
                MsgBox("Please write the appropriate data", vbOKOnly, "Filter command")
                Exit Sub
            End If

            TextBox1.Enabled = True
            TextBox2.Enabled = False
            TextBox3.Enabled = False
            ' The row may change name here, so sub-items 2 and 3 are cleared; a former coordinate
            ' row therefore keeps no old Y and Z.
            ListView1.SelectedItems(0).Text = ComboBox1.Text
            ListView1.SelectedItems(0).SubItems(1).Text = "= " + TextBox1.Text
            ListView1.SelectedItems(0).SubItems(2).Text = ""
            ListView1.SelectedItems(0).SubItems(3).Text = ""

        End If
        If ComboBox1.Text = "Arc" Or ComboBox1.Text = "Line" Or ComboBox1.Text = "Text" Or _
            ComboBox1.Text = "Block" Or ComboBox1.Text = "Circle" Or ComboBox1.Text = "Polyline" Then
            TextBox1.Enabled = False
            TextBox2.Enabled = False
            TextBox3.Enabled = False
            ' A type choice always becomes an "Object" row, whatever the row was before.
            ListView1.SelectedItems(0).Text = "Object"
            ListView1.SelectedItems(0).SubItems(1).Text = "= " + ComboBox1.Text
            ListView1.SelectedItems(0).SubItems(2).Text = ""
            ListView1.SelectedItems(0).SubItems(3).Text = ""

        End If

        If ComboBox1.Text = "**Begin AND" Or ComboBox1.Text = "**End AND" Or ComboBox1.Text = "**Begin OR" _
            Or ComboBox1.Text = "**End OR" Or ComboBox1.Text = "**Begin XOR" Or ComboBox1.Text = "**End XOR" _
            Or ComboBox1.Text = "**Begin NOT" Or ComboBox1.Text = "**End NOT" Then
            TextBox1.Enabled = False
            TextBox2.Enabled = False
            TextBox3.Enabled = False
            ' An operator choice becomes an "Operator" row holding the full choice text.
            ListView1.SelectedItems(0).Text = "Operator"
            ListView1.SelectedItems(0).SubItems(1).Text = "= " + ComboBox1.Text
            ListView1.SelectedItems(0).SubItems(2).Text = ""
            ListView1.SelectedItems(0).SubItems(3).Text = ""
        End If

        If ComboBox1.Text = "Arc Radius" Or ComboBox1.Text = "Block Rotation" _
            Or ComboBox1.Text = "Circle Radius" Or ComboBox1.Text = "Color" _
            Or ComboBox1.Text = "Elevation" _
            Or ComboBox1.Text = "Text Height" Or ComboBox1.Text = "Text Rotation" _
            Or ComboBox1.Text = "Thickness" Then
            If TextBox1.Text = "" Then
                MsgBox("Please write the appropriate data", vbOKOnly, "Filter command")
                Exit Sub
            End If

            Dim glen As Double
            glen = 0.6
            ' Same separator normalisation as Button3, so the stored text converts with CDbl in
            ' Button9.
            If Mid$(glen.ToString, 2, 1) = "." Then
                TextBox1.Text = TextBox1.Text.Replace(",", ".")
            End If
            If Mid$(glen.ToString, 2, 1) = "," Then
                TextBox1.Text = TextBox1.Text.Replace(".", ",")
            End If
            Dim nr_val1 As Double = 0

            Err.Number = 0
            nr_val1 = CDbl(Me.TextBox1.Text)


            If Err.Number <> 0 Then
                MsgBox("Data were entered in the wrong format", vbOKOnly, "Filter command")
                Err.Number = 0
                Exit Sub
            Else

                TextBox1.Enabled = True
                TextBox2.Enabled = False
                TextBox3.Enabled = False
                ListView1.SelectedItems(0).Text = ComboBox1.Text
                ListView1.SelectedItems(0).SubItems(1).Text = "= " + TextBox1.Text
                ListView1.SelectedItems(0).SubItems(2).Text = ""
                ListView1.SelectedItems(0).SubItems(3).Text = ""
            End If
        End If

        If ComboBox1.Text = "Arc Center" Or ComboBox1.Text = "Block Position" Or ComboBox1.Text = "Circle Center" _
            Or ComboBox1.Text = "Line End" Or ComboBox1.Text = "Line Start" Or ComboBox1.Text = "Normal Vector" _
            Or ComboBox1.Text = "Text Position" Then
            If TextBox1.Text = "" Or TextBox2.Text = "" Or TextBox3.Text = "" Then
                MsgBox("Please write the appropriate data", vbOKOnly, "Filter command")
                Exit Sub
            End If

            Dim glen As Double
            glen = 0.6
            ' The three coordinate boxes are normalised the same way, one by one.
            If Mid$(glen.ToString, 2, 1) = "." Then
                TextBox1.Text = TextBox1.Text.Replace(",", ".")
            End If
            If Mid$(glen.ToString, 2, 1) = "." Then
                TextBox2.Text = TextBox2.Text.Replace(",", ".")
            End If
            If Mid$(glen.ToString, 2, 1) = "." Then
                TextBox3.Text = TextBox3.Text.Replace(",", ".")
            End If

            If Mid$(glen.ToString, 2, 1) = "," Then
                TextBox1.Text = TextBox1.Text.Replace(".", ",")
            End If
            If Mid$(glen.ToString, 2, 1) = "," Then
                TextBox2.Text = TextBox2.Text.Replace(".", ",")
            End If
            If Mid$(glen.ToString, 2, 1) = "," Then
                TextBox3.Text = TextBox3.Text.Replace(".", ",")
            End If

            Dim nr_val1 As Double = 0

            Err.Number = 0
            ' Each box must convert; Err.Number is checked after all three.
            nr_val1 = CDbl(Me.TextBox1.Text)
            nr_val1 = CDbl(Me.TextBox2.Text)
            nr_val1 = CDbl(Me.TextBox3.Text)

            If Err.Number <> 0 Then
                MsgBox("Data were entered in the wrong format", vbOKOnly, "Filter command")
                Exit Sub
            Else

                TextBox1.Enabled = True
                TextBox2.Enabled = True
                TextBox3.Enabled = True
                ListView1.SelectedItems(0).Text = ComboBox1.Text
                ListView1.SelectedItems(0).SubItems(1).Text = "X = " + TextBox1.Text
                ListView1.SelectedItems(0).SubItems(2).Text = "Y = " + TextBox2.Text
                ListView1.SelectedItems(0).SubItems(3).Text = "Z = " + TextBox3.Text
            End If
        End If
        ' This is reached only if no check above returned early. Dropping the Tag makes Button9
        ' use the edited text instead of a value from a pick. Example: a picked "Circle Radius"
        ' row edited to 3 filters on 3, not on the picked radius.
        ListView1.SelectedItems(0).Tag = Nothing
    End Sub

End Class
