' Holds a place as one of five kinds and turns it into a latitude and longitude. The five kinds
' are a town from a regional index, a free address, raw coordinates, a minor island, or a town
' from a national list. The SetX methods choose the kind and fill the matching fields, some of
' them by scanning length-prefixed name lists under ApplicationDataFolder\res\geo. UpdateCoords
' then fills Coordinates, either from a regional binary table or by fetching a web maps page for
' addresses, old towns and islands and parsing the text that comes back. Serialize and inSerialize
' write and read the fields as tagged records between bracket markers, so both must agree on the
' tag constants.
Imports System.Text.RegularExpressions
Imports System.IO
Imports System.Text
Imports System.Net
Imports BaseLyr
Imports BaseLyr.BaseMain
Imports BaseLyr.FileUtilities
Imports lang3dm

Public Class LocationData

    ''' <summary>
    ''' Tag bytes written ahead of each field by Serialize and matched by inSerialize; they must
    ''' stay unique and unchanged, or stored files load values into the wrong fields or hit the
    ''' unknown-tag error.
    ''' </summary>
    Private Const BFILE_TYPE As Byte = 1
    Private Const BFILE_REGION As Byte = 2
    Private Const BFILE_REGIONNAME As Byte = 3
    Private Const BFILE_REGIONFILE As Byte = 4
    Private Const BFILE_ADDRESS As Byte = 5
    Private Const BFILE_ZIP As Byte = 6
    Private Const BFILE_MINORISLANDINDEX As Byte = 7
    Private Const BFILE_COORDINATES As Byte = 8
    Private Const BFILE_TOWN As Byte = 9
    Private Const BFILE_OLDTOWNINDEX As Byte = 10
    Private Const BFILE_TOWNINDEX As Byte = 11

    ''' <summary>
    ''' Stored in files as its integer value, so reordering the members changes the meaning of saved
    ''' data.
    ''' </summary>
    Enum LocationType
        Town
        Address
        Coordinates
        MinorIslands
        OldTown
    End Enum

    Public Type As LocationType
    Public Region As Integer
    Public RegionName As String
    Public RegionFile As String
    Public TownIndex As Integer
    Public OldTownIndex As Integer
    Public Address As String
    Public Zip As String
    Public Town As String
    Public MinorIslandIndex As Integer = 0
    ''' <summary>
    ''' New(), SetCoordinates and UpdateCoords leave this non-Nothing; Serialize and IsSardinia read
    ''' through it without a check.
    ''' </summary>
    Public Coordinates As GeoCoordinates

    ''' <summary>
    ''' A Shared initializer, so it is built once before first use and the localized entries take
    ''' the language active at that moment. MinorIslandIndex is a position in this array, so
    ''' inserting an entry shifts the meaning of saved indices.
    ''' </summary>
    Public Shared MinorIslands() As String = {Language.GetFromDictionary("LocationData", "LocationData_Msg001"), "Isole Egadi", "Pantelleria", "Lampedusa", "Linosa", "Ponza", Language.GetFromDictionary("LocationData", "LocationData_Msg002"), Language.GetFromDictionary("LocationData", "LocationData_Msg003"), "Ventotene", Language.GetFromDictionary("LocationData", "LocationData_Msg004"), "Ustica", "Tremiti", "Alicudi", "Filicudi", "Panarea", "Stromboli", "Lipari", Language.GetFromDictionary("LocationData", "LocationData_Msg005"), "Salina"}

    Public Sub New()
        Coordinates = New GeoCoordinates(0, 0)
    End Sub

    ''' <summary>
    ''' CopyFrom builds a new GeoCoordinates from the source, so the copy does not hold the same
    ''' Coordinates reference as other.
    ''' </summary>
    Public Sub New(other As LocationData)
        CopyFrom(other)
    End Sub

    Public Sub CopyFrom(other As LocationData)
        Type = other.Type
        Region = other.Region
        RegionName = other.RegionName
        RegionFile = other.RegionFile
        Town = other.Town
        TownIndex = other.TownIndex
        OldTownIndex = other.OldTownIndex
        Address = other.Address
        Zip = other.Zip
        MinorIslandIndex = other.MinorIslandIndex
        Coordinates = New GeoCoordinates(other.Coordinates)
    End Sub

    Public Sub SetTown()
        Type = LocationType.Town
    End Sub

    ''' <summary>
    ''' Finds the town's position in r&lt;NN&gt;_idx.dat, where NN is region_index + 1 padded to two
    ''' digits (region 0 opens r01_idx.dat, region 11 opens r12_idx.dat). Each entry is an Int32
    ''' length followed by that many one-byte characters, and a zero length ends the list. The match
    ''' is exact and case-sensitive. When no entry matches, town_index keeps its default 0, so the
    ''' first town of the region is used.
    ''' </summary>
    Public Sub SetTown(region_index As Integer, region_name As String, town_ As String)

        Dim town_index As Integer
        Dim f() As Byte = My.Computer.FileSystem.ReadAllBytes(ApplicationDataFolder & "res\geo\r" & Right("00" & Trim(Str(region_index + 1)), 2) & "_idx.dat")

        Dim count As Integer = 0
        Dim index As Integer = 0
        While True
            Dim str As String = ""
            Dim length As Integer = BitConverter.ToInt32(f, index)
            index += 4
            If length = 0 Then
                Exit While
            End If
            For i As Integer = 1 To length
                Dim car As Byte = f(index)
                index += 1
                str += Chr(car)
            Next
            If str = town_ Then
                town_index = count
                Exit While
            End If
            count += 1
        End While

        SetTown(region_index, region_name, town_, town_index)

    End Sub

    Public Sub SetTown(region_index As Integer, region_name As String, town_ As String, town_index As Integer)
        Type = LocationType.Town
        Region = region_index
        RegionName = region_name
        ' Takes the first three characters of the region name; for example, "Lombardia" gives
        ' "Lom.txt". A shorter name is used whole.
        RegionFile = Left(RegionName, 3) & ".txt"
        Town = town_
        TownIndex = town_index
    End Sub

    Public Sub SetAddress()
        Type = LocationType.Address
    End Sub

    ''' <summary>
    ''' Keeps any existing coordinates, so switching the kind back to Coordinates does not lose
    ''' values; zeros are created only when none exist.
    ''' </summary>
    Public Sub SetCoordinates()
        Type = LocationType.Coordinates
        If Coordinates Is Nothing Then
            Coordinates = New GeoCoordinates(0, 0)
        End If
    End Sub

    Public Sub SetCoordinates(lat As Single, lon As Single)
        Type = LocationType.Coordinates
        Coordinates = New GeoCoordinates(lat, lon)
    End Sub

    Public Sub SetIslands()
        Type = LocationType.MinorIslands
    End Sub

    ''' <summary>
    ''' The Object argument is converted to String for FindIsland. An unknown name falls back to
    ''' index 0, the first entry of MinorIslands.
    ''' </summary>
    Public Sub SetIslands(IslandName As Object)
        Type = LocationType.MinorIslands
        Dim island_index As Integer = FindIsland(IslandName)
        If island_index < 0 Then
            island_index = 0
        End If
        MinorIslandIndex = island_index
    End Sub

    Public Sub SetOldTown()
        Type = LocationType.OldTown
    End Sub

    Public Sub SetOldTown(indice_comune As Integer, comune As String)
        Type = LocationType.OldTown
        Town = comune
        OldTownIndex = indice_comune
    End Sub

    ''' <summary>
    ''' Scans zidx.dat, which uses the same length-prefixed format as the regional index, and
    ''' compares names without regard to case. Town keeps the spelling that was passed in, not the
    ''' file's. When no entry matches, OldTownIndex becomes -1, which Validate later replaces.
    ''' </summary>
    Public Sub SetOldTown(nome_comune As String)
        Type = LocationType.OldTown
        Town = nome_comune

        Dim c As Integer = 0

        Dim f() As Byte = My.Computer.FileSystem.ReadAllBytes(ApplicationDataFolder & "res\geo\zidx.dat")

        Dim index As Integer = 0
        Dim nome As String

        Dim length As Integer

        'legge in sequenza: dimensione in integer (4 byte) seguita dalla stringa del nome
        While True

            nome = ""
            length = BitConverter.ToInt32(f, index)
            index += 4
            If length = 0 Then

                Exit While
            End If
            For i As Integer = 1 To length
                Dim car As Byte = f(index)
                index += 1
                nome += Chr(car)
            Next


            If UCase(nome) = UCase(Town) Then
                OldTownIndex = c
                Exit Sub
            End If

            c += 1
        End While

        OldTownIndex = -1

    End Sub
    ''' <summary>
    ''' Reverse lookup: walks the list to the entry at indice_comune and copies its name into Town.
    ''' For a negative index or one past the end, the loop stops at the zero-length terminator, so
    ''' Town keeps its old value while OldTownIndex still takes the given number.
    ''' </summary>
    Public Sub SetOldTown(indice_comune As Integer)

        Type = LocationType.OldTown

        OldTownIndex = indice_comune

        Dim c As Integer = 0
        Dim f() As Byte = My.Computer.FileSystem.ReadAllBytes(ApplicationDataFolder & "res\geo\zidx.dat")

        Dim index As Integer = 0
        Dim nome As String

        Dim length As Integer

        'legge in sequenza: dimensione in integer (4 byte) seguita dalla stringa del nome
        While True

            nome = ""
            length = BitConverter.ToInt32(f, index)
            index += 4
            If length = 0 Then

                Exit While
            End If
            For i As Integer = 1 To length
                Dim car As Byte = f(index)
                index += 1
                nome += Chr(car)
            Next

            If c = OldTownIndex Then
                Town = nome
                Exit Sub
            End If

            c += 1
        End While


    End Sub

    ''' <summary>
    ''' For the Address kind this returns the town, because GetAddress returns the street. An
    ''' unlisted Type value gives Nothing rather than an empty string.
    ''' </summary>
    Public Function GetLocation() As String
        Select Case Type
            Case LocationType.Town, LocationType.OldTown
                Return Town
            Case LocationType.Address
                Return Town
            Case LocationType.Coordinates
                Return ""
            Case LocationType.MinorIslands
                Return MinorIslands(MinorIslandIndex)
            Case Else
                Return Nothing
        End Select
    End Function

    Public Function GetAddress() As String
        Select Case Type
            Case LocationType.Town, LocationType.OldTown
                Return ""
            Case LocationType.Address
                Return Address
            Case LocationType.Coordinates
                Return ""
            Case LocationType.MinorIslands
                Return ""
            Case Else
                Return Nothing
        End Select
    End Function

    ''' <summary>
    ''' Only the Town kind compares RegionName with a localized string, so the result holds only
    ''' while the current language matches the one that produced RegionName. Islands always give
    ''' False, and every other kind is decided by Coordinates.IsIn with the bounds held in n, w, s,
    ''' e.
    ''' </summary>
    Public Function IsSardinia() As Boolean

        Select Case Type
            Case LocationType.Town
                If RegionName = Language.GetFromDictionary("LocationData", "LocationData_Msg006") Then
                    Return True
                Else
                    Return False
                End If
            Case LocationType.MinorIslands
                Return False
            Case Else
                Dim n As Single = 0
                Dim s As Single = 0
                Dim w As Single = 0
                Dim e As Single = 0
                Return Coordinates.IsIn(n, w, s, e)
        End Select

    End Function

    ''' <summary>
    ''' Longitude is written right after latitude without a tag of its own, so inSerialize reads
    ''' both values under BFILE_COORDINATES. Type is written as its enum value.
    ''' </summary>
    Public Sub Serialize(ByVal nfile As System.IO.FileStream)

        BDataFileBracketAdd(nfile)

        BinaryWrite(nfile, BFILE_TYPE, Type)
        BinaryWrite(nfile, BFILE_REGION, Region)
        BinaryWrite(nfile, BFILE_REGIONNAME, RegionName)
        BinaryWrite(nfile, BFILE_REGIONFILE, RegionFile)

        BinaryWrite(nfile, BFILE_TOWN, Town)
        BinaryWrite(nfile, BFILE_TOWNINDEX, TownIndex)
        BinaryWrite(nfile, BFILE_OLDTOWNINDEX, OldTownIndex)

        BinaryWrite(nfile, BFILE_ADDRESS, Address)
        BinaryWrite(nfile, BFILE_ZIP, Zip)

        BinaryWrite(nfile, BFILE_MINORISLANDINDEX, MinorIslandIndex)
        BinaryWrite(nfile, BFILE_COORDINATES, Coordinates.latitude)
        BinaryWrite(nfile, Coordinates.longitude)

        BDataFileBracketClose(nfile)

    End Sub

    ''' <summary>
    ''' Reads tagged values in any order until the close-bracket code; a field whose tag is absent
    ''' keeps its current value. An unknown tag raises run-time error 200 and stops the read. After
    ''' the loop, one more code is read into v and ignored.
    ''' </summary>
    Public Sub inSerialize(ByVal nfile As System.IO.FileStream)

        Dim v As Integer

        BFileCheckAdd(nfile)

        While True

            Select Case BinRead.GetCode(nfile)
                Case BDATAFILE_BRACKET_CLOSE
                    Exit While
                Case BFILE_TYPE
                    ' The Integer is assigned to the enum without a range check; a value outside
                    ' LocationType makes GetLocation and GetAddress return Nothing.
                    Type = BinRead.GetInteger(nfile)

                Case BFILE_REGION
                    Region = BinRead.GetInteger(nfile)

                Case BFILE_REGIONNAME
                    RegionName = BinRead.GetString(nfile, False)

                Case BFILE_REGIONFILE
                    RegionFile = BinRead.GetString(nfile, False)

                Case BFILE_ADDRESS
                    Address = BinRead.GetString(nfile, False)

                Case BFILE_ZIP
                    Zip = BinRead.GetString(nfile, False)

                Case BFILE_TOWN
                    Town = BinRead.GetString(nfile, False)

                Case BFILE_TOWNINDEX
                    TownIndex = BinRead.GetInteger(nfile)

                Case BFILE_OLDTOWNINDEX
                    OldTownIndex = BinRead.GetInteger(nfile)

                Case BFILE_MINORISLANDINDEX
                    MinorIslandIndex = BinRead.GetInteger(nfile)

                Case BFILE_COORDINATES
                    Coordinates = New GeoCoordinates
                    Coordinates.latitude = BinRead.GetSingle(nfile)
                    Coordinates.longitude = BinRead.GetSingle(nfile)

                Case Else
                    Error 200
            End Select

        End While

        v = BinRead.GetCode(nfile)

    End Sub
    ''' <summary>
    ''' Both sides are upper-cased, so the match ignores case. Returns the first matching position,
    ''' or -1 when there is none.
    ''' </summary>
    Public Function FindIsland(island_name As String) As Integer

        island_name = UCase(island_name)
        For i As Integer = 0 To (MinorIslands.Count - 1)
            If (UCase(MinorIslands(i)) = island_name) Then
                Return i
            End If
        Next
        Return -1

    End Function


    'Ottiene la posizione geografica da un indirizzo del tipo via,città,stato,codice zip
    Private Function UpdateFromAddr(State As String, Town As String, Address As String, ZipCode As String) As GeoCoordinates

        Try
            Dim sAddress As String = ""
            Dim sCity As String = ""
            Dim sState As String = ""
            Dim sCoordurl As String = ""
            Dim sFullStreet As New System.Text.StringBuilder
            Dim sFullAddress As New System.Text.StringBuilder
            Dim scoorEntry As String

            ' Only sFullAddress is sent. Empty parts are skipped, and each part present is
            ' followed by ", ". For example, Address "Via Roma 1", Town "Milano", state S and Zip
            ' "20100" give "Via Roma 1, Milano, S, 20100", while a town and state alone leave a
            ' trailing ", ".
            sFullStreet.Append("http://maps.google.com/maps?q=")

            If Address <> "" Then
                sAddress = Address.Replace(" ", "+")
                sFullStreet.Append(sAddress + ",+")
                sFullAddress.Append(Address + ", ")
            End If

            If Town <> "" Then
                sCity = Town.Replace(" ", "+")
                sFullStreet.Append(sCity + ",+")
                sFullAddress.Append(Town + ", ")
            End If

            If State <> "" Then
                sState = State.Replace(" ", "+")
                sFullStreet.Append(sState + ",+")
                sFullAddress.Append(State + ", ")
            End If

            If ZipCode <> "" Then
                scoorEntry = ZipCode.ToString()
                sFullStreet.Append(scoorEntry)
                sFullAddress.Append(scoorEntry)
            End If

            ' The whole string is percent-escaped as one query value. Any exception from the
            ' request or the parsing is logged, and the method returns Nothing, which UpdateCoords
            ' turns into False and zero coordinates.
            UpdateFromAddr = GetGeoCoords(Uri.EscapeDataString(sFullAddress.ToString()), 1)

        Catch ex As Exception

            Logger.Log(ex, "", DebugLevel.Error, False)
            Return Nothing

        End Try

    End Function


    Private Function GetGeoCoords_old(ByVal inString As String, ByVal inType As Integer) As GeoCoordinates

        Dim latdeg, longdeg As Single

        Dim inStringArray() As String
        Dim f As String = ""

        If inType = 0 Then
            inStringArray = Regex.Split(inString, "&")
            For Each a As String In inStringArray
                If InStr(a, "ll") > 0 Then
                    f = a
                End If
            Next
            f = Replace(Replace(f, "sll=", ""), "ll=", "")
        Else
            ' The page text is split on a localized marker, and the part after the first marker is
            ' taken; another localized piece is removed from that part before parsing.
            inStringArray = Regex.Split(GetHTML("http://maps.google.com/maps/geo?output=xml&key=abcdefg&q=" & inString, 1), Language.GetFromDictionary("LocationData", "LocationData_Msg007"), RegexOptions.Multiline)
            If inStringArray.Count > 1 Then
                f = Replace(inStringArray(1), Language.GetFromDictionary("LocationData", "LocationData_Msg008"), "")
                Dim p As Integer = InStr(f, ",")
                ' Here the first number is the longitude and the second the latitude. Val reads
                ' "." as the decimal point whatever the culture.
                longdeg = Val(Mid(f, 1, p - 1))
                latdeg = Val(Mid(f, p + 1))
            Else
                f = "0,0"
                latdeg = 0
                longdeg = 0
            End If

        End If

        Return New GeoCoordinates(latdeg, longdeg)

    End Function

    Private Function GetGeoCoords(ByVal inString As String, ByVal inType As Integer) As GeoCoordinates

        Dim latdeg, longdeg As Single

        Dim inStringArray() As String
        Dim f As String = ""

        If inType = 0 Then
            inStringArray = Regex.Split(inString, "&")
            For Each a As String In inStringArray
                If InStr(a, "ll") > 0 Then
                    f = a
                End If
            Next
            f = Replace(Replace(f, "sll=", ""), "ll=", "")
        Else
            ' The text after "center=" is read as "lat%2Clon&", and each number is parsed with the
            ' invariant culture. For example, "41.9%2C12.5&" gives 41.9 and 12.5.
            inStringArray = Regex.Split(GetHTML("https://www.google.it/maps?output=xml&key=abcdefg&q=" & inString, 1), "center=", RegexOptions.Multiline)

            ' Without "center=" the result is Nothing, so UpdateCoords returns False.
            If inStringArray.Count > 1 Then

                ' Both positions are 1-based. Tracing "41.9%2C12.5&": pp = 5 and pp2 = 12, so the
                ' latitude is Mid(s, 1, 4) = "41.9" and the longitude is Mid(s, 8, 12 - 8) =
                ' "12.5". If "%2C" or "&" is missing, Mid gets a negative length and throws, and
                ' UpdateFromAddr catches the exception.
                Dim pp As Integer = InStr(inStringArray(1), "%2C")
                Dim pp2 As Integer = InStr(inStringArray(1), "&")

                latdeg = Convert.ToSingle(Mid(inStringArray(1), 1, pp - 1), System.Globalization.CultureInfo.InvariantCulture)
                longdeg = Convert.ToSingle(Mid(inStringArray(1), pp + 3, (pp2) - (pp + 3)), System.Globalization.CultureInfo.InvariantCulture)

            Else

                f = "0,0"
                latdeg = 0
                longdeg = 0
                Return Nothing

            End If

        End If

        Return New GeoCoordinates(latdeg, longdeg)
    End Function

    'restituisce il contenuto della pagina situata all'url (restituiti parametri del tipo "nome=valore"  in formato html
    Public Function GetHTML(ByVal sURL As String, ByVal e As Integer) As String

        ' The request is synchronous. An error response throws from GetResponse before the Try
        ' blocks, so the caller must handle it.
        Dim w As System.Net.WebResponse = DirectCast(System.Net.WebRequest.Create(sURL), System.Net.HttpWebRequest).
                GetResponse

        Dim sHtml As String = ""
        Try
            Dim stream As IO.Stream = w.GetResponseStream
            Try
                ' Reads the whole body into memory as one string.
                sHtml = New IO.StreamReader(stream).ReadToEnd
            Finally
                stream.Close()
            End Try
        Finally
            w.Close()
        End Try

        ' When e = 0 the body is HTML-encoded; any other value decodes entities. The callers here
        ' pass 1, so they search their markers in decoded text.
        If e = 0 Then
            GetHTML = WebUtility.HtmlEncode(sHtml)
        Else
            GetHTML = WebUtility.HtmlDecode(sHtml)
        End If

    End Function

    'Ottiene le coordinate dalla stringa specificata
    Public Function UpdateCoordsAndGetText() As String

        ' Gives an empty string when the location cannot be resolved; otherwise it gives the text
        ' from GeoCoordinates.ToString.
        If UpdateCoords() Then
            Return Coordinates.ToString
        Else
            Return ""
        End If

    End Function

    ''' <summary>
    ''' The Coordinates kind matches no case, so its existing values are kept and the result is
    ''' True.
    ''' </summary>
    Public Function UpdateCoords() As Boolean

        Select Case Type

            Case LocationType.Address
                'questa è l'ultimma soluzione:
                Coordinates = UpdateFromAddr(Language.GetFromDictionary("LocationData", "LocationData_Msg009"), Town, Address, Zip)

            Case LocationType.Town

                ' The zone file holds 8 bytes per town: an Int32 latitude, then an Int32
                ' longitude. It is indexed by the TownIndex that SetTown found in the same
                ' region's index file. For example, TownIndex 3 reads bytes 24 to 27 and 28 to 31.
                ' SetFromInteger does the conversion to degrees.
                Dim f() As Byte = My.Computer.FileSystem.ReadAllBytes(ApplicationDataFolder & "res\geo\r" & Right("00" & Trim(Str(Region + 1)), 2) & "_zone.dat")

                Dim latitude As Integer = BitConverter.ToInt32(f, 8 * TownIndex)
                Dim longitude As Integer = BitConverter.ToInt32(f, (8 * TownIndex) + 4)

                Coordinates = New GeoCoordinates
                Coordinates.SetFromInteger(latitude, longitude)


            Case LocationType.OldTown
                ' Old towns and islands are resolved with only a name and a fixed localized state,
                ' with no street and no zip.
                Coordinates = UpdateFromAddr(Language.GetFromDictionary("LocationData", "LocationData_Msg010"), Town, "", "")

            Case LocationType.MinorIslands
                Coordinates = UpdateFromAddr(Language.GetFromDictionary("LocationData", "LocationData_Msg011"), MinorIslands(MinorIslandIndex), "", "")


        End Select

        ' A Nothing from the web path is replaced with (0, 0), so later code can read Coordinates
        ' safely, and False reports the failure.
        If Coordinates Is Nothing Then
            Coordinates = New GeoCoordinates(0, 0)
            Return False
        Else
            Return True
        End If


    End Function

    ''' <summary>
    ''' Only the OldTown kind is checked. A -1 left by SetOldTown(name) becomes entry 0 of zidx.dat,
    ''' and that call also overwrites Town with the name of that entry.
    ''' </summary>
    Public Sub Validate()

        Select Case Type
            Case LocationType.OldTown
                If OldTownIndex < 0 Then
                    'gestione caso in cui l'utente inserisce un comune ma non lo trova:
                    'setta a 0
                    SetOldTown(0)
                End If

            Case Else
                Exit Sub
        End Select


    End Sub

End Class
