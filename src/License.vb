Imports System.Data.SqlClient
Imports System.Management
Imports System.Net.NetworkInformation

''' <summary>
''' Checks at startup whether this PC holds a license for the running program version, using the
''' Licenties and Versies tables of a SQL Server database. CheckLicense opens the connection and
''' calls HasValidLicense, which shows any update notice, checks that the version has not expired,
''' finds this PC's MAC addresses among the registrations and compares the registered version with
''' the running one, possibly moving the license to the new version. One connection, one command and
''' two DataTables are shared by every method, so each query replaces the previous command text,
''' parameters and rows, and some methods read rows left by an earlier call. Unregistered PCs go to
''' the activation form, which ends in RegisterActivationKey; the remaining subs are one-off
''' database edits.
''' </summary>
Module License
    ''' <summary>
    ''' Shared by every query in the module; most methods assume it is already open and never open
    ''' it themselves.
    ''' </summary>
    Dim con As New SqlConnection
    Dim cmd As New SqlCommand("", con)
    ''' <summary>
    ''' Filled by GetRegistredMacAddress or RegisterActivationKey; RegisteredVersionIsTheSame and
    ''' RegisteredVersionIsValid read Rows(0), so a lookup that found rows must run before them.
    ''' </summary>
    Dim licentietable As DataTable = New DataTable
    ''' <summary>
    ''' Refilled by each Versies query; columns are read by position: 1 version name, 2 expiry
    ''' moment, 3 extra update text, 4 update flag, 5 generation number.
    ''' </summary>
    Dim versietable As DataTable = New DataTable

    ''' <summary>
    ''' The last six characters of the assembly name, so an assembly name ending in "v25.v3" gives
    ''' "v25.v3"; this matches the varchar(6) versie column.
    ''' </summary>
    Public versie As String = Right(My.Application.Info.AssemblyName, 6) ' deze versie is "v25.v3"
    ''' <summary>
    ''' Checked with InStr as a substring, so a registered "v25.02" is found at position 15 and that
    ''' license may move to a newer version without a new code.
    ''' </summary>
    Public transferLicense As String = "v25.01, v25.v1, v25.02, v25.v2"
    Public sql As String

    ''' <summary>
    ''' Returns True if the connection is already open or opens now; on failure it shows the message
    ''' and returns False instead of throwing.
    ''' </summary>
    Public Function OpenConnection() As Boolean
        Try
            If con.State = ConnectionState.Closed Then
                con.ConnectionString = "Server = <server>;Database=<database>;User Id=<user>;Password=<password>;"

                con.Open()
            End If
            Return True
        Catch ex As Exception
            MsgBox("Er kan geen verbinding gemaakt worden met de licentieserver." & vbNewLine & "Controleer je internetverbinding en probeer opnieuw." & vbNewLine & vbNewLine & "Als je op de campus bent, dan kan je de software enkel opstarten via het wifi-netwerk 'campusroam'" & vbNewLine & vbNewLine & "Als het probleem zich blijft voordoen, neem dan contact op met licentie@support.example.")
            Return False
        End Try
    End Function

    Public Sub CloseConnection()
        If con.State = ConnectionState.Open Then
            con.Close()
        End If
    End Sub

    ''' <summary>
    ''' Tries each local MAC address in turn and returns the first one with a Licenties row, or ""
    ''' if none has one. Rows are ordered newest licentie_id first, so licentietable.Rows(0)
    ''' afterwards is the latest registration for that address.
    ''' </summary>
    Public Function GetRegistredMacAddress() As String
        For Each macaddress As String In GetMacAddresses()
            cmd.CommandText = "Select MACAddress, versie From Licenties Where MACAddress = @mac order by licentie_id DESC;"
            ' Clearing is needed because the same command object still carries parameters from the
            ' previous query.
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@mac", macaddress)
            Dim da As SqlDataAdapter = New SqlDataAdapter(cmd)
            licentietable.Clear()
            da.Fill(licentietable)
            If licentietable.Rows.Count > 0 Then
                Return macaddress
            End If
        Next
        Return ""
    End Function
    ''' <summary>
    ''' Returns the MAC address of every network interface in colon form, for example "001A2B3C4D5E"
    ''' becomes "00:1A:2B:3C:4D:5E", 17 characters, matching the MACAddress column. Interfaces whose
    ''' address is not 12 hex digits, such as those with an empty address, are skipped.
    ''' </summary>
    Public Function GetMacAddresses() As List(Of String)
        Dim addresses As New List(Of String)

        Dim networkinterfaces() As NetworkInterface = System.Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces

        For Each nic As NetworkInterface In networkinterfaces
            Dim address As String = nic.GetPhysicalAddress.ToString()

            If address.Length = 12 Then
                ' Each insert shifts the later characters right by one, so each new position is
                ' the previous one plus three.
                address = address.Insert(2, ":")
                address = address.Insert(5, ":")
                address = address.Insert(8, ":")
                address = address.Insert(11, ":")
                address = address.Insert(14, ":")
                addresses.Add(address)
            End If
        Next

        Return addresses
    End Function
    ''' <summary>
    ''' Reads the MAC of the first IP-enabled adapter through WMI; this is the value stored on
    ''' registration, while lookup tries every adapter, so any one matching adapter is enough.
    ''' Returns an empty string if no adapter is IP-enabled.
    ''' </summary>
    Public Function GetMacAddress() As String
        Dim Mac As String = String.Empty
        Dim Mc As System.Management.ManagementClass
        Mc = New System.Management.ManagementClass("Win32_NetworkAdapterConfiguration")
        Dim m As System.Management.ManagementObject
        Dim moc As System.Management.ManagementObjectCollection = Mc.GetInstances
        For Each m In moc
            ' The Mac = String.Empty check keeps the first match; later IP-enabled adapters are
            ' ignored.
            If Mac = String.Empty And CBool(m.Properties("IPEnabled").Value) Then
                Mac = m.Properties("MacAddress").Value.ToString()
            End If
        Next
        Return Mac
    End Function
    ''' <summary>
    ''' The table name is joined straight into the SQL text.
    ''' </summary>
    Public Sub DeleteTable(ByRef tablename As String)
        cmd.CommandText = "drop table " & tablename
        cmd.ExecuteNonQuery()
    End Sub
    Public Sub CreateTable()
        ' Column sizes follow the formats used elsewhere: 17 characters for a colon-separated MAC
        ' and 6 for the version string.
        cmd.CommandText = "CREATE TABLE Licenties (Licentie_ID int, ActivationCode varchar(8), creationdate DATETIME, remark varchar(255), MailAddress varchar(255), RegistrationDate DATETIME, MACAddress varchar(17), versie varchar(6))"
        cmd.ExecuteNonQuery()

    End Sub
    ''' <summary>
    ''' Inserts ten Versies rows with Versie_ID 210 to 219, since 209 + i runs over i = 1 to 10.
    ''' </summary>
    Public Sub createLicences()
        For i = 1 To 10
            cmd.CommandText = "INSERT INTO Versies (Versie_ID, versie, Geldigheidsdatum) Select " & 209 + i & " As Expr1, 'v04.03' as expr2, #15/09/2023# as expr3;"
            cmd.ExecuteNonQuery()
        Next
    End Sub
    Public Sub AddVersion()
        cmd.CommandText = "INSERT INTO Versies (Versie_ID, versie, Geldigheidsdatum) Select '4' As Expr1, 'v04.03' as expr2, #15/09/2023# as expr3;"
        cmd.ExecuteNonQuery()
    End Sub
    Public Sub InsertIntoTable()

        ' Adds a row with only mail and MAC filled, using this PC's WMI MAC address.
        cmd.CommandText = "INSERT INTO Licenties (MailAddress, MACAddress) Select 'Pelletec' As Expr1, @mac as expr2;"
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@mac", GetMacAddress())
        cmd.ExecuteNonQuery()
    End Sub
    'Programma ontwikkelaar
    Public Sub RemoveLicenseSylelix()
        ' Setting MACAddress back to Null makes the matching activation code count as unused again
        ' in RegisterActivationKey.
        cmd.CommandText = "UPDATE Licenties Set MACAddress = Null, MailAddress = Null, RegistrationDate = Null, versie = Null WHERE(((MACAddress) = '02:00:00:00:00:01'))"
        cmd.ExecuteNonQuery()
    End Sub
    Public Sub RemoveVersie()
        cmd.CommandText = "DELETE FROM Versies WHERE versie Like 'v24.03'"
        cmd.ExecuteNonQuery()
    End Sub
    Public Sub RemoveLicenseFre()
        cmd.CommandText = "UPDATE Licenties Set MACAddress = Null, MailAddress = Null, RegistrationDate = Null, versie = Null WHERE(((ActivationCode) = '<activation-code>'))"
        cmd.ExecuteNonQuery()
    End Sub
    Public Sub AddColumn()
        cmd.CommandText = "ALTER TABLE Versies ADD Updatetekst VARCHAR(500)"
        cmd.ExecuteNonQuery()

    End Sub
    Public Sub DeleteRow()
        cmd.CommandText = "DELETE From Licenties Where Licentie_ID = 202 And ActivationCode = '<activation-code>'"
        cmd.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Hides the main form until a license is confirmed and shows it only on success. When
    ''' HasValidLicense returns False the connection stays open, which RegisterActivationKey relies
    ''' on since it does not open it itself.
    ''' </summary>
    Public Function CheckLicense() As Boolean
        Reactiekrachten.Visible = False

        Try
            If OpenConnection() Then
                If HasValidLicense() Then
                    CloseConnection()
                    Reactiekrachten.Visible = True
                Else
                    Return False
                End If
                Return True
            Else
                ' Without a connection the program cannot check anything, so it shuts down.
                CloseReact()
                Return False
            End If

        Catch ex As Exception
            MsgBox("Er is iets misgegaan bij het leggen van een connectie met de licentieserver")
            CloseReact()
            Return False
        End Try

    End Function


    ''' <summary>
    ''' Closes the connection and the program's forms, then ends the application.
    ''' </summary>
    Public Sub CloseReact()
        CloseConnection()
        TraagheidsmomentForm.Close()
        Formulas.Close()
        Reactiekrachten.Close()
        Application.Exit()
    End Sub
    ''' <summary>
    ''' Order matters: the update notice first, then version expiry, then registration lookup, which
    ''' also fills licentietable for RegisteredVersionIsValid. An expired or unknown version ends
    ''' the program; an unregistered PC opens the activation form and returns False.
    ''' </summary>
    Public Function HasValidLicense() As Boolean
        CheckIfLatestVersion()
        If VersionIsStillValid() Then
            If PCIsRegistered() Then
                If RegisteredVersionIsValid() Then
                    Return True
                Else
                    Return False
                End If
            Else
                Activationform.Show()
                Return False
            End If
        Else
            CloseReact()
            Return False
        End If
    End Function
    ''' <summary>
    ''' Decides by generation number from Versies. A newer generation whose registered version is
    ''' listed in transferLicense moves the license; any other newer one needs a new code. An older
    ''' one of the same generation is allowed, while an older generation ends the program.
    ''' </summary>
    Public Function RegisteredVersionIsValid() As Boolean
        If RegisteredVersionIsTheSame() Then
            Return True
        Else

            If ThisVersionIsNewer(licentietable.Rows(0).Item(1)) Then
                If InStr(transferLicense, licentietable.Rows(0).Item(1)) > 0 Then
                    MsgBox("Je gebruikt een nieuwe versie van React! (" & versie & " i.p.v. " & licentietable.Rows(0).Item(1) & "). Je licentie wordt overgezet naar deze nieuwe versie")
                    ' This lookup refills licentietable, so the Rows(0) values above must be read
                    ' before this point.
                    Dim registeredMac As String = GetRegistredMacAddress()
                    ' Updates every row for this MAC, not only the newest one.
                    cmd.CommandText = "Update Licenties set RegistrationDate = CURRENT_TIMESTAMP, versie = @versie Where MACAddress = @mac;"
                    cmd.Parameters.Clear()
                    cmd.Parameters.AddWithValue("@versie", versie)
                    cmd.Parameters.AddWithValue("@mac", registeredMac)
                    cmd.ExecuteNonQuery()
                    Return True

                Else
                    If MsgBox("Je registreerde eerder een oudere versie van React! op deze pc. De activatiecode voor deze oude versie is niet langer geldig voor deze nieuwe versie." & vbNewLine & "Als je nog steeds student bent bij Lordalio/IxneZa, kan je een nieuwe activatiecode verkrijgen via het ICT-pakket op student.campus.example." & vbNewLine & vbNewLine & "Beschik je over een activatiecode en wil je deze versie registreren?", MsgBoxStyle.YesNo, "Activatie vereist") = MsgBoxResult.Yes Then
                        Activationform.Show()
                        Return False
                    Else
                        MsgBox("Deze versie werd niet geregistreerd. De software wordt afgesloten.")
                        CloseReact()
                        Return False
                    End If
                End If
            Else
                If ThisIsSameGeneration(licentietable.Rows(0).Item(1)) Then
                    Return True
                Else
                    MsgBox("Je opent een oudere versie dan een eerder geregistreerde versie van deze software (" & versie & " i.p.v. " & licentietable.Rows(0).Item(1) & "). " & vbNewLine & vbNewLine & "Deze oude versie is niet langer bruikbaar. Op https://www.download.example kan je steeds de laatste versie downloaden.")
                    CloseReact()
                    Return False
                End If
            End If
        End If
    End Function
    ''' <summary>
    ''' Loads the Versies row of the running version into versietable. No row ends the program right
    ''' here; an expiry moment already passed returns False, and HasValidLicense then closes the
    ''' program.
    ''' </summary>
    Public Function VersionIsStillValid() As Boolean
        cmd.CommandText = "Select * From Versies where versie = @versie;"
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@versie", versie)

        Dim da As SqlDataAdapter = New SqlDataAdapter(cmd)
        versietable.Clear()
        da.Fill(versietable)

        If versietable.Rows.Count = 0 Then
            MsgBox("Ongeldige versie van de software gededecteerd")
            CloseReact()
            Return False
        ElseIf GetDateTime() > versietable.Rows(0).Item(2) Then
            MsgBox("De uiterste datum voor het gebruik van deze versie van React! is verstreken of deze versie kan niet meer gebruikt worden omdat er een verbeterde versie beschikbaar is" & vbNewLine & "Download op https://www.download.example de nieuwste versie")
            Return False
        Else
            Return True
        End If
    End Function
    ''' <summary>
    ''' Compares column 5 of the running version and of oldVersion. The running version defaults to
    ''' 0 and an unknown old one to -1, so a registered version missing from Versies always counts
    ''' as older; for example 5 against 4 gives True.
    ''' </summary>
    Public Function ThisVersionIsNewer(ByRef oldVersion As String) As Boolean
        cmd.CommandText = "Select * From Versies;"

        Dim da As SqlDataAdapter = New SqlDataAdapter(cmd)
        versietable.Clear()
        da.Fill(versietable)

        Dim newestVersion As Integer
        Dim lastVersion As Integer = -1
        ' A linear scan over all rows; if a name appears more than once, the last matching row
        ' wins.
        For i = 0 To versietable.Rows.Count - 1
            If versietable.Rows(i).Item(1) = versie Then
                newestVersion = versietable.Rows(i).Item(5)
            End If
            If versietable.Rows(i).Item(1) = oldVersion Then
                lastVersion = versietable.Rows(i).Item(5)
            End If
        Next
        Return newestVersion > lastVersion
    End Function
    ''' <summary>
    ''' The same scan as ThisVersionIsNewer, but testing equality; the defaults 0 and -1 differ, so
    ''' a registered version missing from Versies never counts as the same generation.
    ''' </summary>
    Public Function ThisIsSameGeneration(ByRef oldVersion As String) As Boolean
        cmd.CommandText = "Select * From Versies;"

        Dim da As SqlDataAdapter = New SqlDataAdapter(cmd)
        versietable.Clear()
        da.Fill(versietable)

        Dim thisGeneration As Integer
        Dim secondGeneration As Integer = -1
        For i = 0 To versietable.Rows.Count - 1
            If versietable.Rows(i).Item(1) = versie Then
                thisGeneration = versietable.Rows(i).Item(5)
            End If
            If versietable.Rows(i).Item(1) = oldVersion Then
                secondGeneration = versietable.Rows(i).Item(5)
            End If
        Next
        Return thisGeneration = secondGeneration
    End Function
    ''' <summary>
    ''' Needs licentietable filled with a matching row, which PCIsRegistered leaves through
    ''' GetRegistredMacAddress.
    ''' </summary>
    Public Function RegisteredVersionIsTheSame() As Boolean
        Return licentietable.Rows(0).Item(1) = versie
    End Function
    Public Function PCIsRegistered() As Boolean
        If GetRegistredMacAddress() = "" Then
            Return False
        Else
            Return True
        End If
    End Function
    ''' <summary>
    ''' Shows the update form when the running version's update flag is True. An empty result makes
    ''' Rows(0) throw, which the Catch turns into a message without stopping the startup sequence.
    ''' </summary>
    Public Sub CheckIfLatestVersion()
        cmd.CommandText = "Select * From Versies where versie = @versie;"
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@versie", versie)
        Dim da As SqlDataAdapter = New SqlDataAdapter(cmd)
        versietable.Clear()
        da.Fill(versietable)
        Try
            If versietable.Rows(0).Item(4) = True Then
                UpdateForm.Show()
                UpdateForm.BringToFront()
                ' Version strings containing ".v", such as "v25.v3", get a different download link
                ' from the plain numbered ones.
                If InStr(versie, ".v") > 0 Then
                    UpdateForm.LinkLabel1.Text = "https://www.download.example/vastgoed.htm"
                Else
                    UpdateForm.LinkLabel1.Text = "https://www.download.example"
                End If
                ' A single "." in the extra-text column means there is no extra info, so the label
                ' keeps its default text.
                If versietable.Rows(0).Item(3) <> "." Then
                    UpdateForm.ExtraInfoLabel.Text = "Extra info:" & vbNewLine & versietable.Rows(0).Item(3)
                End If

            End If
        Catch ex As Exception
            MsgBox("Versie is nog niet aangemaakt in licentieserver")
        End Try
    End Sub

    ''' <summary>
    ''' Looks up the code. No row means the code is wrong; a row with a Null MAC is unused and is
    ''' claimed for this PC and version, after which loading continues; any other MAC means the code
    ''' is already taken.
    ''' </summary>
    Public Sub RegisterActivationKey(ByRef key As String, ByRef mailAddress As String)

        cmd.CommandText = "Select MACAddress, versie From Licenties Where ActivationCode = @key;"
        cmd.Parameters.Clear()
        ' If() turns a Nothing key or mail into "" so AddWithValue always gets a string.
        cmd.Parameters.AddWithValue("@key", If(key, ""))
        Dim da As SqlDataAdapter = New SqlDataAdapter(cmd)
        licentietable.Clear()
        da.Fill(licentietable)

        If licentietable.Rows.Count = 0 Then
            MsgBox("Ongeldige activatiecode. Controleer je code op typfouten")
        ElseIf IsDBNull(licentietable.Rows(0).Item(0)) Then
            cmd.CommandText = "Update Licenties set MACAddress = @mac, MailAddress = @mail, RegistrationDate = CURRENT_TIMESTAMP, versie = @versie Where ActivationCode = @key;"
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@mac", GetMacAddress())
            cmd.Parameters.AddWithValue("@mail", If(mailAddress, ""))
            cmd.Parameters.AddWithValue("@versie", versie)
            cmd.Parameters.AddWithValue("@key", If(key, ""))
            cmd.ExecuteNonQuery()
            MsgBox("Registratie is gelukt.")
            Reactiekrachten.Visible = True
            Activationform.Close()
            Reactiekrachten.ContinueLoading()
        Else
            MsgBox("Deze activatiecode is reeds geregistreerd")
        End If


    End Sub

    Function GetDateTime() As DateTime
        Return Now
    End Function
    ''' <summary>
    ''' Compares the current time with a fixed cutoff: before it only a notice is shown, after it
    ''' the main form is closed.
    ''' </summary>
    Sub CheckExistingLicense()
        Dim currentDate As DateTime = GetDateTime()
        If IsNothing(currentDate) Then
            MsgBox("Geen internetverbinding" & vbNewLine & vbNewLine & "De software heeft een internetverbinding nodig om de licentie te controleren.")
        ElseIf currentDate < #9/9/2022# Then
            MsgBox("Tijdelijke versie, bruikbaar t.e.m. 9/9/2022." & vbNewLine & vbNewLine & "De software is nog in ontwikkeling, dus er kunnen nog bugs in deze versie zitten", MsgBoxStyle.OkOnly, "Tijdelijke licentie")
        Else
            MsgBox("Tijdelijke versie, bruikbaar t.e.m. 9/9/2022." & vbNewLine & vbNewLine & "Deze versie is niet langer bruikbaar en je kan dit bestand gewoon verwijderen van je pc. Een nieuwe versie zal beschikbaar gemaakt worden via het studentenplatform.")
            Reactiekrachten.Close()
        End If
    End Sub

End Module
