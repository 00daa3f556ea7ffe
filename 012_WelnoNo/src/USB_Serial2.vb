Imports System.IO
Imports System.Management
Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' Decides whether a removable drive plugged into the machine is an accepted key. It reads each
''' drive's USB hardware serial through WMI and compares that serial, or MD5-derived codes built
''' from it, against an expected serial or list of serials. Both shared checks scan drives the same
''' way: skip non-removable drives and A:, call GetSerialNumber, then either match the serial
''' directly or hash five suffixed variants of it with MD5_ and compare each with the drive's volume
''' label. USBinformacija returns "KoRiSnIk" on the first match, USBinformacijaReg returns the
''' matched serial or label, and both return "KoRiSnIki" when no drive matches.
''' </summary>
Public Class USB_Serial2


    Public Shared Function USBinformacija(ByVal ser_broj As String) As String
        ' Any failing statement, such as reading a drive that is not ready or an exception from
        ' GetSerialNumber, is skipped and execution resumes at the next statement, so one bad
        ' drive does not stop the scan; if GetSerialNumber throws, Serial_USB keeps its initial
        ' value.
        On Error Resume Next

        For Each usbDrive As DriveInfo In My.Computer.FileSystem.Drives
            If usbDrive.DriveType = DriveType.Removable Then

                ' DriveInfo.Name ends in a backslash, so "E:\" becomes "E:", the form
                ' GetSerialNumber places into its WMI DeviceID path.
                Dim DriveSlovo As String = usbDrive.Name.TrimEnd("\")


                ' Drive A: is never probed, even if it reports as removable.
                If DriveSlovo = "A:" Then Continue For
                Dim Serial_USB As String = "dsf4g"
                Dim s As New USB_Serial2
                ' GetSerialNumber is an instance method, hence the throwaway instance.
                Serial_USB = s.GetSerialNumber(DriveSlovo)

                ' Without a ";" the whole of ser_broj is one expected serial; with one it is
                ' treated as a list in the Else branch.
                If InStr(1, ser_broj, ";") = 0 Then 'pojedinacni serijski
                    If ser_broj = Serial_USB Then
                        Return "KoRiSnIk"
                    End If

                    Dim driveForDiskInfo As String = DriveSlovo.ToString
                    ' GetDriveInfo is given a root path, so the trimmed "E:" is turned back into
                    ' "E:\".
                    If Right(driveForDiskInfo, 1) <> "\" Then driveForDiskInfo = driveForDiskInfo & "\"

                    Dim di As DriveInfo = My.Computer.FileSystem.GetDriveInfo(driveForDiskInfo)
                    Dim VolLabel As String = di.VolumeLabel.ToString


                    ' Five candidate strings extend the serial with fixed text and values from
                    ' ISSCAD_VERZIJA: for serial "S1", ser_moj is "S1JMCP1" and ser_mojVerzisa
                    ' appends "ISScad" plus ISSCAD_VERZIJA; ser_door further appends "SolvoZa" and
                    ' ISSCAD_VERZIJA minus 13, ser_jmdor appends "ESScad" and ISSCAD_VERZIJA plus
                    ' 3, and ser_vlasnik appends both of those.
                    Dim ser_moj As String = Serial_USB & "JMCP1"
                    Dim ser_mojVerzisa As String = ser_moj & "ISScad" & ISSCAD_VERZIJA
                    Dim ser_door As String = Serial_USB & "JMCP1" & "ISScad" & ISSCAD_VERZIJA & "SolvoZa" & (ISSCAD_VERZIJA - 13)
                    Dim ser_jmdor As String = Serial_USB & "JMCP1" & "ISScad" & ISSCAD_VERZIJA & "ESScad" & (ISSCAD_VERZIJA + 3)
                    Dim ser_vlasnik As String = Serial_USB & "JMCP1" & "ISScad" & ISSCAD_VERZIJA & "SolvoZa" & (ISSCAD_VERZIJA - 13) & "ESScad" & (ISSCAD_VERZIJA + 3)

                    ' Each candidate becomes the first 10 hex characters of its MD5 digest,
                    ' uppercased, and is compared with the volume label; the checks run moj,
                    ' mojVerzija, door, jmdor, vlasnik and the first equal one accepts the drive.
                    Dim crypt_ser_moj As Object = MD5_(ser_moj, 10)
                    crypt_ser_moj = crypt_ser_moj.ToUpper
                    Dim crypt_ser_mojTekst As String = crypt_ser_moj.ToString
                    If crypt_ser_mojTekst = VolLabel Then
                        Return "KoRiSnIk"
                    End If

                    Dim crypt_ser_mojVerzija As Object = MD5_(ser_mojVerzisa, 10)
                    crypt_ser_mojVerzija = crypt_ser_mojVerzija.ToUpper
                    Dim crypt_ser_mojVerzijaTekst As String = crypt_ser_mojVerzija.ToString
                    If crypt_ser_mojVerzijaTekst = VolLabel Then
                        Return "KoRiSnIk"
                    End If

                    Dim crypt_ser_door As Object = MD5_(ser_door, 10)
                    crypt_ser_door = crypt_ser_door.ToUpper
                    Dim crypt_ser_doorTekst As String = crypt_ser_door.ToString
                    If crypt_ser_doorTekst = VolLabel Then
                        Return "KoRiSnIk"
                    End If

                    Dim crypt_ser_jmdor As Object = MD5_(ser_jmdor, 10)
                    crypt_ser_jmdor = crypt_ser_jmdor.ToUpper
                    Dim crypt_ser_jmdorTekst As String = crypt_ser_jmdor.ToString
                    If crypt_ser_jmdorTekst = VolLabel Then
                        Return "KoRiSnIk"
                    End If

                    Dim crypt_ser_vlasnik As Object = MD5_(ser_vlasnik, 10)
                    crypt_ser_vlasnik = crypt_ser_vlasnik.ToUpper
                    Dim crypt_ser_vlasnikTekst As String = crypt_ser_vlasnik.ToString
                    If crypt_ser_vlasnikTekst = VolLabel Then
                        Return "KoRiSnIk"
                    End If


                Else 'paket od vise serijskih
                    ' For example "S1;S2" yields two entries, each compared in turn with this
                    ' drive's serial.
                    Dim SplitString() As String = ser_broj.Split(";")
                    For index As Integer = 0 To UBound(SplitString)

                        If SplitString(index) = Serial_USB Then
                            Return "KoRiSnIk"
                        End If

                        Dim driveForDiskInfo As String = DriveSlovo.ToString
                        If Right(driveForDiskInfo, 1) <> "\" Then driveForDiskInfo = driveForDiskInfo & "\"

                        Dim di As DriveInfo = My.Computer.FileSystem.GetDriveInfo(driveForDiskInfo)
                        Dim VolLabel As String = di.VolumeLabel.ToString

                        Dim ser_moj As String = Serial_USB & "JMCP1"
                        Dim ser_mojVerzisa As String = ser_moj & "ISScad" & ISSCAD_VERZIJA
                        Dim ser_door As String = Serial_USB & "JMCP1" & "ISScad" & ISSCAD_VERZIJA & "SolvoZa" & (ISSCAD_VERZIJA - 13)
                        Dim ser_jmdor As String = Serial_USB & "JMCP1" & "ISScad" & ISSCAD_VERZIJA & "ESScad" & (ISSCAD_VERZIJA + 3)
                        Dim ser_vlasnik As String = Serial_USB & "JMCP1" & "ISScad" & ISSCAD_VERZIJA & "SolvoZa" & (ISSCAD_VERZIJA - 13) & "ESScad" & (ISSCAD_VERZIJA + 3)
                        ' The five hashed codes depend only on this drive's serial, not on the
                        ' current list entry, so the label test below gives the same answer on
                        ' every pass of the loop.
                        Dim crypt_ser_moj As Object = MD5_(ser_moj, 10)
                        crypt_ser_moj = crypt_ser_moj.ToUpper
                        Dim crypt_ser_mojTekst As String = crypt_ser_moj.ToString

                        Dim crypt_ser_mojVerzija As Object = MD5_(ser_mojVerzisa, 10)
                        crypt_ser_mojVerzija = crypt_ser_mojVerzija.ToUpper
                        Dim crypt_ser_mojVerzijaTekst As String = crypt_ser_mojVerzija.ToString

                        Dim crypt_ser_door As Object = MD5_(ser_door, 10)
                        crypt_ser_door = crypt_ser_door.ToUpper
                        Dim crypt_ser_doorTekst As String = crypt_ser_door.ToString

                        Dim crypt_ser_jmdor As Object = MD5_(ser_jmdor, 10)
                        crypt_ser_jmdor = crypt_ser_jmdor.ToUpper
                        Dim crypt_ser_jmdorTekst As String = crypt_ser_jmdor.ToString

                        Dim crypt_ser_vlasnik As Object = MD5_(ser_vlasnik, 10)
                        crypt_ser_vlasnik = crypt_ser_vlasnik.ToUpper
                        Dim crypt_ser_vlasnikTekst As String = crypt_ser_vlasnik.ToString

                        ' A label equal to any one of the five codes accepts the drive.
                        If crypt_ser_vlasnikTekst = VolLabel OrElse crypt_ser_jmdorTekst = VolLabel OrElse crypt_ser_doorTekst = VolLabel _
                                OrElse crypt_ser_mojVerzijaTekst = VolLabel OrElse crypt_ser_mojTekst = VolLabel Then
                            Return "KoRiSnIk"
                        End If
                    Next

                End If
            End If
        Next
        ' Reached only after every removable drive has failed every check, which includes the case
        ' of no removable drives at all.
        Return "KoRiSnIki"
    End Function

    ''' <summary>
    ''' Same scan and matching rules as USBinformacija, but the return value is what matched:
    ''' ser_broj itself, the matching list entry, or the volume label; "KoRiSnIki" still means
    ''' nothing matched.
    ''' </summary>
    Public Shared Function USBinformacijaReg(ByVal ser_broj As String) As String
        On Error Resume Next

        For Each usbDrive As DriveInfo In My.Computer.FileSystem.Drives
            If usbDrive.DriveType = DriveType.Removable Then

                Dim DriveSlovo As String = usbDrive.Name.TrimEnd("\")


                If DriveSlovo = "A:" Then Continue For
                Dim Serial_USB As String = "dsf4g"
                Dim s As New USB_Serial2
                Serial_USB = s.GetSerialNumber(DriveSlovo)

                If InStr(1, ser_broj, ";") = 0 Then 'pojedinacni serijski
                    If ser_broj = Serial_USB Then
                        Return ser_broj
                    End If

                    Dim driveForDiskInfo As String = DriveSlovo.ToString
                    If Right(driveForDiskInfo, 1) <> "\" Then driveForDiskInfo = driveForDiskInfo & "\"

                    Dim di As DriveInfo = My.Computer.FileSystem.GetDriveInfo(driveForDiskInfo)
                    Dim VolLabel As String = di.VolumeLabel.ToString


                    Dim ser_moj As String = Serial_USB & "JMCP1"
                    Dim ser_mojVerzisa As String = ser_moj & "ISScad" & ISSCAD_VERZIJA
                    Dim ser_door As String = Serial_USB & "JMCP1" & "ISScad" & ISSCAD_VERZIJA & "SolvoZa" & (ISSCAD_VERZIJA - 13)
                    Dim ser_jmdor As String = Serial_USB & "JMCP1" & "ISScad" & ISSCAD_VERZIJA & "ESScad" & (ISSCAD_VERZIJA + 3)
                    Dim ser_vlasnik As String = Serial_USB & "JMCP1" & "ISScad" & ISSCAD_VERZIJA & "SolvoZa" & (ISSCAD_VERZIJA - 13) & "ESScad" & (ISSCAD_VERZIJA + 3)

                    Dim crypt_ser_moj As Object = MD5_(ser_moj, 10)
                    crypt_ser_moj = crypt_ser_moj.ToUpper
                    Dim crypt_ser_mojTekst As String = crypt_ser_moj.ToString
                    If crypt_ser_mojTekst = VolLabel Then
                        ' The label is returned rather than the computed code; both are equal
                        ' here.
                        Return VolLabel
                    End If

                    Dim crypt_ser_mojVerzija As Object = MD5_(ser_mojVerzisa, 10)
                    crypt_ser_mojVerzija = crypt_ser_mojVerzija.ToUpper
                    Dim crypt_ser_mojVerzijaTekst As String = crypt_ser_mojVerzija.ToString
                    If crypt_ser_mojVerzijaTekst = VolLabel Then
                        Return VolLabel
                    End If

                    Dim crypt_ser_door As Object = MD5_(ser_door, 10)
                    crypt_ser_door = crypt_ser_door.ToUpper
                    Dim crypt_ser_doorTekst As String = crypt_ser_door.ToString
                    If crypt_ser_doorTekst = VolLabel Then
                        Return VolLabel
                    End If

                    Dim crypt_ser_jmdor As Object = MD5_(ser_jmdor, 10)
                    crypt_ser_jmdor = crypt_ser_jmdor.ToUpper
                    Dim crypt_ser_jmdorTekst As String = crypt_ser_jmdor.ToString
                    If crypt_ser_jmdorTekst = VolLabel Then
                        Return VolLabel
                    End If

                    Dim crypt_ser_vlasnik As Object = MD5_(ser_vlasnik, 10)
                    crypt_ser_vlasnik = crypt_ser_vlasnik.ToUpper
                    Dim crypt_ser_vlasnikTekst As String = crypt_ser_vlasnik.ToString
                    If crypt_ser_vlasnikTekst = VolLabel Then
                        Return VolLabel
                    End If


                Else 'paket od vise serijskih
                    Dim SplitString() As String = ser_broj.Split(";")
                    For index As Integer = 0 To UBound(SplitString)

                        If SplitString(index) = Serial_USB Then
                            ' Returns the single matching entry, not the whole ";"-separated
                            ' ser_broj.
                            Return SplitString(index)
                        End If

                        Dim driveForDiskInfo As String = DriveSlovo.ToString
                        If Right(driveForDiskInfo, 1) <> "\" Then driveForDiskInfo = driveForDiskInfo & "\"

                        Dim di As DriveInfo = My.Computer.FileSystem.GetDriveInfo(driveForDiskInfo)
                        Dim VolLabel As String = di.VolumeLabel.ToString

                        Dim ser_moj As String = Serial_USB & "JMCP1"
                        Dim ser_mojVerzisa As String = ser_moj & "ISScad" & ISSCAD_VERZIJA
                        Dim ser_door As String = Serial_USB & "JMCP1" & "ISScad" & ISSCAD_VERZIJA & "SolvoZa" & (ISSCAD_VERZIJA - 13)
                        Dim ser_jmdor As String = Serial_USB & "JMCP1" & "ISScad" & ISSCAD_VERZIJA & "ESScad" & (ISSCAD_VERZIJA + 3)
                        Dim ser_vlasnik As String = Serial_USB & "JMCP1" & "ISScad" & ISSCAD_VERZIJA & "SolvoZa" & (ISSCAD_VERZIJA - 13) & "ESScad" & (ISSCAD_VERZIJA + 3)
                        Dim crypt_ser_moj As Object = MD5_(ser_moj, 10)
                        crypt_ser_moj = crypt_ser_moj.ToUpper
                        Dim crypt_ser_mojTekst As String = crypt_ser_moj.ToString

                        Dim crypt_ser_mojVerzija As Object = MD5_(ser_mojVerzisa, 10)
                        crypt_ser_mojVerzija = crypt_ser_mojVerzija.ToUpper
                        Dim crypt_ser_mojVerzijaTekst As String = crypt_ser_mojVerzija.ToString

                        Dim crypt_ser_door As Object = MD5_(ser_door, 10)
                        crypt_ser_door = crypt_ser_door.ToUpper
                        Dim crypt_ser_doorTekst As String = crypt_ser_door.ToString

                        Dim crypt_ser_jmdor As Object = MD5_(ser_jmdor, 10)
                        crypt_ser_jmdor = crypt_ser_jmdor.ToUpper
                        Dim crypt_ser_jmdorTekst As String = crypt_ser_jmdor.ToString

                        Dim crypt_ser_vlasnik As Object = MD5_(ser_vlasnik, 10)
                        crypt_ser_vlasnik = crypt_ser_vlasnik.ToUpper
                        Dim crypt_ser_vlasnikTekst As String = crypt_ser_vlasnik.ToString

                        ' The order of these five tests does not change the result, since each
                        ' returns the same VolLabel.
                        If crypt_ser_vlasnikTekst = VolLabel Then
                            Return VolLabel
                        End If
                        If crypt_ser_jmdorTekst = VolLabel Then
                            Return VolLabel
                        End If
                        If crypt_ser_doorTekst = VolLabel Then
                            Return VolLabel
                        End If
                        If crypt_ser_mojVerzijaTekst = VolLabel Then
                            Return VolLabel
                        End If
                        If crypt_ser_mojTekst = VolLabel Then
                            Return VolLabel
                        End If
                    Next

                End If
            End If
        Next
        Return "KoRiSnIki"
    End Function

    ''' <summary>
    ''' Follows WMI associations from the logical disk to its partitions and from each partition to
    ''' its physical disk, then reads that disk's PnPDeviceID and extracts the serial from it.
    ''' Returns "" when no association is found, and when several matches occur the last one
    ''' processed wins.
    ''' </summary>
    Public Function GetSerialNumber(ByVal DriveLetter As String) As String


        Dim result As String = ""

        ' The backslash is trimmed again so the path reads Win32_LogicalDisk.DeviceID='E:' whether
        ' the caller passes "E:" or "E:\".
        Dim dParitions As ManagementObject = New ManagementObject("Win32_LogicalDisk.DeviceID='" & DriveLetter.TrimEnd("\") & "'")

        Using partitions As ManagementObjectCollection.ManagementObjectEnumerator =
            dParitions.GetRelated("Win32_DiskPartition").GetEnumerator()


            While partitions.MoveNext()


                Dim partition As ManagementObject =
                    CType(partitions.Current, ManagementObject)

                Using drives As ManagementObjectCollection.ManagementObjectEnumerator =
                    partition.GetRelated("Win32_DiskDrive").GetEnumerator()


                    While drives.MoveNext

                        Dim drive As ManagementObject =
                            CType(drives.Current, ManagementObject)

                        ' PnPDeviceID is taken from the instance in a full Win32_DiskDrive
                        ' enumeration whose DeviceID equals that of the associated drive.
                        Dim dc As ManagementClass =
                            New ManagementClass("Win32_DiskDrive")

                        For Each mo As ManagementObject In dc.GetInstances

                            If mo("DeviceID").ToString = drive("DeviceID").ToString Then

                                Dim fullID As String = mo("PnPDeviceID").ToString
                                ' A PnP ID not beginning with "USBSTOR" throws an
                                ' ApplicationException naming the drive; the callers' On Error
                                ' Resume Next then skips their Serial_USB assignment.
                                If Not fullID.StartsWith("USBSTOR") Then
                                    Throw New ApplicationException(DriveLetter & " doesn't appear to be USB Device")
                                End If

                                ' The ID is split on both backslash and ampersand and the
                                ' second-to-last piece is kept:
                                ' "USBSTOR\DISK&VEN_A&PROD_B\XYZ123&0" splits into USBSTOR, DISK,
                                ' VEN_A, PROD_B, XYZ123, 0, giving "XYZ123".
                                Dim splitID() As String = fullID.Split("\&".ToCharArray)
                                result = splitID(splitID.Length - 2)


                            End If

                        Next

                    End While


                End Using

            End While


        End Using

        Return result

    End Function
    ''' <summary>
    ''' No return type is declared, so the result is an Object holding a String, which is why
    ''' callers call ToUpper late-bound. It returns the first broj_slova characters of the
    ''' 32-character lowercase hex digest; Left gives the whole digest if broj_slova exceeds 32. The
    ''' Using block disposes the MD5 instance once the value is returned.
    ''' </summary>
    Public Shared Function MD5_(ByVal tekst As String, ByVal broj_slova As Integer)

        Dim source As String = tekst

        Using md5Hash As MD5 = MD5.Create()
            Dim hash As String = GetMd5Hash(md5Hash, source)
            Return Left(hash, broj_slova)
        End Using
    End Function

    ''' <summary>
    ''' The input is encoded as UTF-8 before hashing, so non-ASCII text hashes by its UTF-8 bytes;
    ''' MD5 always yields 16 bytes, which the loop renders as 32 hex characters.
    ''' </summary>
    Public Shared Function GetMd5Hash(ByVal md5Hash As MD5, ByVal input As String) As String

        ' Convert the input string to a byte array and compute the hash.
        Dim data As Byte() = md5Hash.ComputeHash(Encoding.UTF8.GetBytes(input))

        ' Create a new Stringbuilder to collect the bytes
        ' and create a string.
        Dim sBuilder As New StringBuilder()

        ' Loop through each byte of the hashed data 
        ' and format each one as a hexadecimal string.
        Dim i As Integer
        For i = 0 To data.Length - 1
            ' "x2" pads each byte to two lowercase digits, e.g. byte 10 becomes "0a", keeping
            ' every byte at a fixed width so the prefix cut in MD5_ always covers whole,
            ' consistently placed characters.
            sBuilder.Append(data(i).ToString("x2"))
        Next i

        ' Return the hexadecimal string.
        Return sBuilder.ToString()
    End Function

End Class
