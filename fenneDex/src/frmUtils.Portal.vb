' Gathers one-off data maintenance tools on this form, each started from a link label that prompts
' for paths with InputBox and stops when the answer is empty. The tools build per-user settings
' text files from CSV exports, restore Inbox geometries from Sent copies, rename exported files to
' JFL, build a rating JFL from a GPS track and a folder of images, attach inspections to their
' nearest assets, make FOIDs unique and export an MDB table. JFL files are treated as one JSON
' record per line, read and changed through kmtUtils.ExtractJSONfield and ReplaceJSONfield, and
' written back as new lines.
Imports System.IO
Imports System.Data.OleDb
Imports fenneDex.kmtUtils
Imports fenneDex.kmtDBAccess
Imports fenneDex.kmtDataEngine

Partial Public Class frmUtils
    Inherits System.Windows.Forms.Form

#Region "Portal  ----------------------------------------------"

    ''' <summary>
    ''' Creates or updates one user's settings file "&lt;user&gt;.TXT" in the user folder. The
    ''' manager value joins both supervisors with a comma, e.g. "A" and "B" give "A,B", while "A"
    ''' and "" give just "A". A new file first gets a default ROLE of Field and a default PASSWORD;
    ''' an existing file keeps its role and password, and only MANAGERNAME, DEPT and TELNUM are set,
    ''' so rerunning an import refreshes these three keys without resetting logins.
    ''' </summary>
    Private Sub UpdateUserFile(ByVal sUserFolder As String, ByVal sUser As String, ByVal sDept As String, _
                               ByVal sSuper1 As String, ByVal sSuper2 As String, ByVal sUserTel As String)
        sUser = CleanName(sUser)
        sSuper1 = CleanName(sSuper1)
        sSuper2 = CleanName(sSuper2)
        ' Names are cleaned before this test, so a row whose user cleans to empty writes nothing
        ' rather than creating a file called ".TXT".
        If sUser = "" Then Exit Sub 'protect from corporate Patroller acount
        Dim sManager As String = sSuper1
        If sSuper2 <> "" Then sManager &= "," & sSuper2
        Dim sUseFile As String = sUserFolder & "\" & sUser & ".TXT"
        If Not File.Exists(sUseFile) Then
            kmtUtils.WriteCompleteFile(sUseFile, "ROLE:""Field""," & Environment.NewLine & "PASSWORD:""changeme""," & Environment.NewLine)
        End If
        kmtUtils.SetSetting("MANAGERNAME", sManager, sUseFile)
        kmtUtils.SetSetting("DEPT", sDept, sUseFile)
        kmtUtils.SetSetting("TELNUM", sUserTel, sUseFile)
    End Sub
    ''' <summary>
    ''' Creates or updates a supervisor's settings file the same way, with ROLE Office and its own
    ''' default password for new files. An existing role is extended rather than replaced, e.g.
    ''' "Inspector" becomes "Inspector+Office".
    ''' </summary>
    Private Sub UpdateSuperFile(ByVal sUserFolder As String, ByVal sSuper As String, ByVal sDept As String, _
                                ByVal sSuperEmail As String, ByVal sSuperTel As String)
        sSuper = CleanName(sSuper)
        If sSuper = "" Then Exit Sub 'protect from corporate Patroller acount
        Dim sUseFile As String = sUserFolder & "\" & sSuper & ".TXT"
        If Not File.Exists(sUseFile) Then
            kmtUtils.WriteCompleteFile(sUseFile, "ROLE:""Office""," & Environment.NewLine & "PASSWORD:""daldarix""," & Environment.NewLine)
        End If
        Dim sRole As String = kmtUtils.GetSetting("ROLE", sUseFile, -1) 'we do not wantto destroy any other super roles(like Inspector - in BRIRERA
        ' The Contains test stops repeated imports from appending "+Office" again each time the
        ' same supervisor appears.
        If sRole.Contains("Office") = False Then
            sRole &= "+Office"
            kmtUtils.SetSetting("ROLE", sRole, sUseFile)
        End If
        kmtUtils.SetSetting("DEPT", sDept, sUseFile)
        kmtUtils.SetSetting("EMAIL", sSuperEmail, sUseFile)
        kmtUtils.SetSetting("TELNUM", sSuperTel, sUseFile)
    End Sub

    ''' <summary>
    ''' Reads a CSV with a fixed column layout and updates one user file plus up to two supervisor
    ''' files per row, all under a single fixed department string. Each supervisor file is updated
    ''' once for every row that names it, so the last row with that supervisor decides its email and
    ''' telephone.
    ''' </summary>
    Private Sub ConvertPatrollerCSVtoUserFiles(ByVal sCSV, ByVal sUserFolder)
        Dim sAllLines() As String = System.IO.File.ReadAllLines(sCSV)
        For Each sLine As String In sAllLines
            ' Any line containing "/" is skipped; this drops the lines the import is not meant to
            ' handle.
            If sLine.Contains("/") Then Continue For
            ' Column layout: 3 to 5 hold supervisor 1 name, email and phone, 7 to 9 hold the same
            ' for supervisor 2, and 13 to 14 hold the user name and phone.
            Dim sSuper1 As String = getCSVField(3, sLine, ",")
            Dim sSuper1Email As String = getCSVField(4, sLine, ",")
            Dim sSuper1Tel As String = getCSVField(5, sLine, ",")
            Dim sSuper2 As String = getCSVField(7, sLine, ",")
            Dim sSuper2Email As String = getCSVField(8, sLine, ",")
            Dim sSuper2Tel As String = getCSVField(9, sLine, ",")
            Dim sUser As String = getCSVField(13, sLine, ",")
            Dim sUserTel As String = getCSVField(14, sLine, ",")
            UpdateUserFile(sUserFolder, sUser, "BRIRERA", sSuper1, sSuper2, sUserTel)
            If sSuper1 <> "" Then UpdateSuperFile(sUserFolder, sSuper1, "BRIRERA", sSuper1Email, sSuper1Tel)
            If sSuper2 <> "" Then UpdateSuperFile(sUserFolder, sSuper2, "BRIRERA", sSuper2Email, sSuper2Tel)
        Next
    End Sub
    ''' <summary>
    ''' Same import for the second CSV layout, where the department comes from each row instead of
    ''' being fixed and the user's telephone is always written as empty.
    ''' </summary>
    Private Sub ConvertContractorPatrollerCSVtoUserFiles(ByVal sCSV, ByVal sUserFolder)
        Dim sAllLines() As String = System.IO.File.ReadAllLines(sCSV)
        For Each sLine As String In sAllLines
            ' Skips the header row, which is recognised by its leading "Company" text.
            If sLine.StartsWith("Company") Then Continue For
            Dim sDept As String = getCSVField(0, sLine, ",")            'Client or Contractor
            Dim sUser As String = getCSVField(1, sLine, ",")
            Dim sWorkphone As String = ""
            ' Columns 2 to 4 hold supervisor 1 and columns 5 to 7 hold supervisor 2, in the order
            ' name, email, phone.
            Dim sSuper1 As String = getCSVField(2, sLine, ",")
            Dim sSuper1Email As String = getCSVField(3, sLine, ",")
            Dim sSuper1Tel As String = getCSVField(4, sLine, ",")
            Dim sSuper2 As String = getCSVField(5, sLine, ",")
            Dim sSuper2Email As String = getCSVField(6, sLine, ",")
            Dim sSuper2Tel As String = getCSVField(7, sLine, ",")
            UpdateUserFile(sUserFolder, sUser, sDept, sSuper1, sSuper2, sWorkphone)
            If sSuper1 <> "" Then UpdateSuperFile(sUserFolder, sSuper1, sDept, sSuper1Email, sSuper1Tel)
            If sSuper2 <> "" Then UpdateSuperFile(sUserFolder, sSuper2, sDept, sSuper2Email, sSuper2Tel)
        Next
    End Sub

    ''' <summary>
    ''' Picks the import layout from the CSV file name; a file whose name matches neither marker is
    ''' accepted but nothing is written.
    ''' </summary>
    Private Sub LinkLabel16_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel16.LinkClicked
        Dim sCSV As String = InputBox("Enter Patroller CSV", "Portal", "C:\k-matic\Docs\WebData\BRIRERA\BRIRERAPatrollers.csv")
        If sCSV = "" Then Exit Sub
        Dim sUserFolder As String = InputBox("Enter User Folder", "Portal", "C:\k-matic\Docs\WebData\BRIRERA\K-users\test")
        If sUserFolder = "" Then Exit Sub

        If sCSV.Contains("BRIRERAPatrollers") Then
            ConvertPatrollerCSVtoUserFiles(sCSV, sUserFolder)
        ElseIf sCSV.Contains("ContractorPatrollers") Then
            ConvertContractorPatrollerCSVtoUserFiles(sCSV, sUserFolder)
        End If
    End Sub
#End Region

#Region "remove delete flags ----------------------------------------------"
    Private Sub LinkLabel17_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel17.LinkClicked
        Dim sClass As String = InputBox("Enter Class to clean of deleteflags", "Portal", "STREETNAMEPLATE")
        If sClass = "" Then Exit Sub

        ' The cleaning itself is done by DesktopExternalDataSource.RemoveDeletes for the entered
        ' class name.
        Dim DES As New welsaRio.DesktopExternalDataSource
        DES.RemoveDeletes(sClass)
    End Sub
#End Region

#Region "Reset Geometries to sent ----------------------------------------------"
    ''' <summary>
    ''' Writes a copy of an asset JFL to sNewJFL, in which every asset whose _FOID starts with
    ''' "ESRI" takes its _CLASS and _GEOM from its record in the Sent file. Other records are copied
    ''' unchanged, blank lines and records with neither _CLASS nor JobDesc are dropped, and an ESRI
    ''' asset is also dropped when no single sent record can be chosen for it.
    ''' </summary>
    Private Sub ResetSpecificJFLGeom(sJFL As String, sSentJFL As String, sNewJFL As String)
        Dim myAssets() As String = File.ReadAllLines(sJFL)
        Dim mySent() As String = File.ReadAllLines(sSentJFL)
        ' Creates the output folder so that the StreamWriter can open a file in a folder that is
        ' new.
        Directory.CreateDirectory(Path.GetDirectoryName(sNewJFL))
        Dim oStream As New StreamWriter(sNewJFL)
        For Each sAsset As String In myAssets
            If sAsset.Trim = "" Then Continue For
            Dim sClass As String = kmtUtils.ExtractJSONfield("_CLASS", sAsset)
            Dim sTemplate As String = kmtUtils.ExtractJSONfield("JobDesc", sAsset)
            If sClass = "" And sTemplate = "" Then Continue For 'this should not hook up properly anyway
            Dim sFOID As String = kmtUtils.ExtractJSONfield("_FOID", sAsset)
            Dim sID As String = kmtUtils.ExtractJSONfield("FeatureID", sAsset)
            Dim sGroup As String = kmtUtils.ExtractJSONfield("Ass_Group", sAsset)
            If sFOID.StartsWith("ESRI") Then
                Dim oList As New List(Of String)
                For Each sSent As String In mySent
                    Dim sSentFOID As String = kmtUtils.ExtractJSONfield("_FOID", sSent)
                    Dim sSentID As String = kmtUtils.ExtractJSONfield("FeatureID", sSent)
                    ' A sent record is a candidate only when both _FOID and FeatureID match.
                    If sFOID = sSentFOID And sID = sSentID Then oList.Add(sSent)
                Next
                Dim sSentUse As String = ""
                If oList.Count = 0 Then
                    MessageBox.Show("We have a Problem: No Match")
                ElseIf oList.Count = 1 Then
                    sSentUse = oList(0)
                ElseIf oList.Count > 1 Then
                    ' With several candidates, Ass_Group breaks the tie. The asset is only used
                    ' when exactly one candidate shares its group; zero or two or more matches
                    ' show a message and the asset is left out.
                    Dim NumberOfMatches As Integer = 0
                    Dim sMatch As String = ""
                    For Each sSent As String In oList
                        Dim sSentGroup As String = kmtUtils.ExtractJSONfield("Ass_Group", sSent)
                        If sSentGroup = sGroup Then
                            NumberOfMatches += 1
                            sMatch = sSent
                        End If
                    Next
                    If NumberOfMatches <> 1 Then MessageBox.Show("Still a problem:" & NumberOfMatches)
                    If NumberOfMatches = 1 Then sSentUse = sMatch
                End If
                If sSentUse <> "" Then
                    sAsset = kmtUtils.ReplaceJSONfield("_CLASS", kmtUtils.ExtractJSONfield("_CLASS", sSentUse), sAsset)
                    sAsset = kmtUtils.ReplaceJSONfield("_GEOM", kmtUtils.ExtractJSONfield("_GEOM", sSentUse), sAsset)
                Else
                    ' Clearing the line makes the write below skip this asset, so unresolved
                    ' assets are missing from the output instead of keeping their current
                    ' geometry.
                    sAsset = ""
                End If
            End If
            If sAsset <> "" Then oStream.WriteLine(sAsset)
        Next
        oStream.Close()
        Beep()
    End Sub
    ''' <summary>
    ''' Runs the reset for every JFL in the desktop Inbox. The Sent copy is found by swapping
    ''' "Inbox" for "Sent\&lt;User&gt;" (the User taken from the job header), and the result goes to
    ''' the matching Fixed path, e.g. "...\Inbox\job.JFL" gives "...\Sent\&lt;User&gt;\job.JFL" and
    ''' "...\Fixed\job.JFL".
    ''' </summary>
    Private Sub ResetInboxGeoms()
        Dim sInbox As String = kmtUtils.GetMyDaldarixDesktopDataFolder() & "\Inbox"
        Dim myInbox() As String = Directory.GetFiles(sInbox, "*.JFL")
        For Each sJFL As String In myInbox
            Dim sHead As String = kmtDataEngine.GetSpecificJobHeader(sJFL)
            Dim sUser As String = kmtUtils.ExtractJSONfield("User", sHead)
            Dim sSent As String = sJFL.Replace("Inbox", "Sent\" & sUser)
            ' A job without its Sent copy is reported and skipped, leaving nothing in Fixed for
            ' it.
            If Not File.Exists(sSent) Then
                MessageBox.Show("No Sent File:" & sSent)
                Continue For
            End If
            Dim sFixed As String = sJFL.Replace("Inbox", "Fixed")
            ResetSpecificJFLGeom(sJFL, sSent, sFixed)
        Next
    End Sub
    Private Sub LinkLabel18_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel18.LinkClicked
        If MsgBox("Reset Inbox to Originally assigned Gemetries", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
        ResetInboxGeoms()
    End Sub
#End Region

#Region "Convert Exported to JFL ----------------------------------------------"
    ''' <summary>
    ''' Copies every .exported file into a "reset" subfolder as a .JFL. Any text from the first "("
    ''' onward is cut from the base name, e.g. "job(2).exported" becomes "reset\job.JFL".
    ''' </summary>
    Private Sub LinkLabel19_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel19.LinkClicked
        Dim sExFolder As String = InputBox("Enter Exported Data folder", "Portal", "E:\rubbish\brirera transfer\replay")
        If sExFolder = "" Then Exit Sub
        Dim myExported() As String = Directory.GetFiles(sExFolder, "*.exported")
        For Each sEx As String In myExported
            Dim sSimple As String = Path.GetFileNameWithoutExtension(sEx)
            If sSimple.Contains("(") Then sSimple = getCSVField(0, sSimple, "(")
            Dim sJFL As String = sExFolder & "\reset\" & sSimple & ".JFL"
            kmtUtils.CopyFile(sEx, sJFL)
        Next
    End Sub
#End Region

#Region "Catseye -- Link Images to JFL  ----------------------------------------------"
    ''' <summary>
    ''' Returns the name of an ancestor folder of a path. The loop runs iLevel + 1 times, so for
    ''' "D:\a\b\EB Centre\EB Centre.JFL", level 0 gives "EB Centre", level 1 gives "b" and level 2
    ''' gives "a".
    ''' </summary>
    Private Function GetFolderLevel(ByVal iLevel As Integer, ByVal sKML As String) As String
        Dim sFolder As String = sKML
        For i As Integer = 0 To iLevel
            sFolder = Path.GetDirectoryName(sFolder)
        Next
        Return Path.GetFileName(sFolder)
    End Function
    ''' <summary>
    ''' Builds a CatsEyeRating JFL beside the GPS track, with one record per track line. Each record
    ''' pairs that line's _GEOM with the next image from the folder and labels it from the track's
    ''' ancestor folder names.
    ''' </summary>
    Private Sub LinkLabel20_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel20.LinkClicked
        Dim sJPGfolder As String = InputBox("Select JPG Folder", "K-Console", "D:\My K-Matic Accounts\Telbera K-Matic\source\ProcessedData\Tellevex Reflectivity 2017\M4\CatsEye\MainLine\EB Centre")
        If sJPGfolder = "" Then Exit Sub
        Dim sGPSfile As String = InputBox("Select GPS Track", "K-Console", "D:\My K-Matic Accounts\Telbera K-Matic\source\ProcessedData\Tellevex Reflectivity 2017\M4\CatsEye\MainLine\EB Centre\EB Centre.JFL")
        If sGPSfile = "" Then Exit Sub
        Dim sNewJFL As String = Path.GetDirectoryName(sGPSfile) & "\" & Path.GetFileNameWithoutExtension(sGPSfile) & "-CatsEyeRating.JFL"
        Using oStream As New StreamWriter(sNewJFL)
        Dim sFileName As String = Path.GetFileNameWithoutExtension(sGPSfile)
        ' Level 0 feeds Direction and LinePos, level 1 is written as LineType, level 3 as Road and
        ' level 4 as Project.
        Dim sParent As String = GetFolderLevel(0, sGPSfile).ToUpper
        Dim sRoad As String = GetFolderLevel(1, sGPSfile)
        Dim sProject As String = GetFolderLevel(3, sGPSfile)
        Dim sTreatment As String = GetFolderLevel(4, sGPSfile)
        Dim sDirection As String = ""
        ' Each test overwrites the one before it, so when a folder name holds more than one code
        ' the last match wins, e.g. "EB CENTRE" gives EB and Centre.
        If sParent.Contains("EB") Then sDirection = "EB"
        If sParent.Contains("WB") Then sDirection = "WB"
        If sParent.Contains("SB") Then sDirection = "SB"
        If sParent.Contains("NB") Then sDirection = "NB"
        Dim sLinePos As String = ""
        If sParent.Contains("CENTRE") Then sLinePos = "Centre"
        If sParent.Contains("EDGE") Then sLinePos = "Edge"
        If sParent.Contains("MEDIAN") Then sLinePos = "Median"
        If sParent.Contains("OFF W") Then sLinePos = "Off W"
        If sParent.Contains("ON W") Then sLinePos = "On W"
        If sParent.Contains("OFF Y") Then sLinePos = "Off Y"
        If sParent.Contains("ON Y") Then sLinePos = "On Y"
        Dim sLineType As String = sRoad
        Dim i As Integer = 0
        Dim myPoints() As String = File.ReadAllLines(sGPSfile)
        Dim myJPG() As String = Directory.GetFiles(sJPGfolder, "*.JPG")
        ' FOIDs start from the current tick count and rise by one per record, so records in one
        ' file differ from each other, and files built at different times start from different
        ' values.
        Dim lFOID As Long = DateTime.Now.Ticks
        For Each sPoint As String In myPoints
            Dim sGeom As String = kmtUtils.ExtractJSONfield("_GEOM", sPoint)
            Dim sJPG As String = myJPG(i)
            Dim sRating As String = "Good"
            ' The capture value is the third underscore-separated part of the image name with
            ' commas turned into dots, e.g. an image named "x_y_12,5" gives "12.5".
            Dim sDate As String = getCSVField(2, Path.GetFileNameWithoutExtension(sJPG), "_").Replace(",", ".")
            Dim sLine As String = "{"
            sLine &= mkJSONpair("_FOID", lFOID.ToString) & ","
            sLine &= mkJSONpair("_GEOM", sGeom) & ","
            sLine &= mkJSONpair("_CLASS", "CatsEyeRating") & ","
            sLine &= mkJSONpair("Project", sTreatment) & ","
            sLine &= mkJSONpair("Road", sProject) & ","
            sLine &= mkJSONpair("Direction", sDirection) & ","
            sLine &= mkJSONpair("LinePos", sLinePos) & ","
            sLine &= mkJSONpair("LineType", sLineType) & ","
            sLine &= mkJSONpair("Captured", sDate) & ","
            sLine &= mkJSONpair("Image", Path.GetFileName(sJPG)) & ","
            sLine &= mkJSONpair("Rating", sRating) & ","
            sLine &= mkJSONpair("FileName", sFileName)
            ' Each record line ends in "}," rather than "}".
            sLine &= "},"
            oStream.WriteLine(sLine)
            i += 1
            ' Images are used in folder order and wrap around, so 3 images for 5 points give
            ' images 0,1,2,0,1.
            If i >= myJPG.Length Then i = 0
            lFOID += 1
        Next
        End Using
    End Sub
#End Region

#Region "Assign JFL assets to parent JFL Inspections  ----------------------------------------------"
    ''' <summary>
    ''' Links each inspection record to its nearest asset. A record is used only when its _CLASS
    ''' contains "Inspect" and it has a geometry. On a match the asset's _FOID is written into the
    ''' chosen parent field, and AssetInspection.JFL gets the asset line followed by the updated
    ''' inspection. Inspections with no match go to MoMatch.JFL and are counted for the closing
    ''' message.
    ''' </summary>
    Private Sub LinkLabel21_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel21.LinkClicked
        Dim sInspect As String = InputBox("JFL Containing Inspections", "K-Util", "D:\My K-Matic Accounts\EvmeNex K-Matic\DesktopData\Inbox\Brivolix\anGullyInspect.jfl")
        If sInspect = "" Then Exit Sub
        Dim sAssets As String = InputBox("JFL Containong Assets", "K-Util", "D:\My K-Matic Accounts\EvmeNex K-Matic\DesktopData\Inbox\Brivolix\anGully.jfl")
        If sAssets = "" Then Exit Sub
        Dim sFOIDName As String = InputBox("Parent Asset FieldName", "K-Util", "anGullyID")
        If sFOIDName = "" Then Exit Sub
        Dim sNewJFL As String = Path.GetDirectoryName(sInspect) & "\AssetInspection.JFL"
        Dim sNoList As String = Path.GetDirectoryName(sInspect) & "\MoMatch.JFL"
        Dim myAssets() As String = File.ReadAllLines(sAssets)
        Dim myInspect() As String = File.ReadAllLines(sInspect)
        Dim oStream As New StreamWriter(sNewJFL)
        Dim oNOStream As New StreamWriter(sNoList)
        Dim iMoMatches As Integer = 0
        For Each sInspection As String In myInspect
            Dim sClass As String = kmtUtils.ExtractJSONfield("_CLASS", sInspection)
            If Not sClass.Contains("Inspect") Then Continue For
            Dim sGeom As String = kmtUtils.ExtractJSONfield("_GEOM", sInspection)
            If sGeom = "" Then Continue For
            Dim dPT As New kmtMaths.dPT3d(sGeom)
            ' FindClosestFeature returns the whole matching asset line, or an empty string when
            ' nothing matches, which is why _FOID is read from its result.
            Dim sFOID As String = FindClosestFeature(myAssets, dPT, 0, 25) 'retrun fo the feature
            If sFOID = "" Then
                iMoMatches += 1
                oNOStream.WriteLine(sInspection)
                Continue For
            End If
            Dim sAssetID As String = kmtUtils.ExtractJSONfield("_FOID", sFOID)
            sInspection = kmtUtils.ReplaceJSONfield(sFOIDName, sAssetID, sInspection)
            oStream.WriteLine(sFOID)
            oStream.WriteLine(sInspection)
        Next
        oStream.Close()
        oNOStream.Close()
        MessageBox.Show("Done: " & iMoMatches & "nomatches")
    End Sub
#End Region

#Region "Ensure unique FOIDs ---------------------------------------------"
    Private Sub ForceUniqueFOIDs(ByVal sJFL As String)
        Dim iStart As Integer = 1
        ' The whole file is read before the StreamWriter opens it, because opening the writer
        ' empties the file.
        Dim myData() As String = File.ReadAllLines(sJFL)
        Dim oStream As New StreamWriter(sJFL)
        For Each sLine As String In myData
            Dim sFOID As String = kmtUtils.ExtractJSONfield("_FOID", sLine)
            If sFOID <> "" Then
                sFOID &= "-" & iStart.ToString
                sLine = kmtUtils.ReplaceJSONfield("_FOID", sFOID, sLine)
            End If
            oStream.WriteLine(sLine)
            iStart += 1
        Next
        oStream.Close()
    End Sub
    Private Sub LinkLabel22_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel22.LinkClicked
        Dim sJFL As String = InputBox("JFL to Fix", , kmtUtils.GetConfigSetting("DROPPEDSOURCE"))
        If sJFL = "" Then Exit Sub
        ForceUniqueFOIDs(sJFL)
        MessageBox.Show("done")
    End Sub
#End Region

#Region "Branorio Specific"
    ''' <summary>
    ''' Exports the SRVbtms table of the given MDB to SRVbtms.JFL in the target folder through
    ''' kmtDBaccess.FastMapExport.
    ''' </summary>
    Private Sub ExportMDB(ByVal sMDB As String, ByVal sFolder As String)
        Dim DBA As New kmtDBaccess(sMDB)
        DBA.SimpleQuery("Select count(*) FROM SRVbtms")
        Dim sJFL As String = sFolder & "\SRVbtms.JFL"
        DBA.FastMapExport("SRVbtms", sJFL)
    End Sub
    Private Sub LinkLabel23_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel23.LinkClicked
        Dim sMDB As String = InputBox("MDB", "", "C:\Rubbish\Branorio\SRVGreenkeeper.MDB")
        If sMDB = "" Then Exit Sub
        Dim sFolder As String = InputBox("MDB", "", "C:\Rubbish\Branorio")
        If sFolder = "" Then Exit Sub
        ExportMDB(sMDB, sFolder)
        MessageBox.Show("done")
    End Sub
#End Region

    ''' <summary>
    ''' Holds a name with one counter per rating level, from NA through very good.
    ''' </summary>
    Private Class cRoadStatus
        Public sName As String
        Public iNA As Integer
        Public iPoor As Integer
        Public iFair As Integer
        Public iGood As Integer
        Public iVgood As Integer
    End Class

End Class
