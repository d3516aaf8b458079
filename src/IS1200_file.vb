Imports System.Xml
Imports DevAge.Windows.Forms
Imports DevAge.Drawing

Public Class IS1200_file

    ''' <summary>
    ''' Always returns True; any exception resets the data with NewFile.
    ''' </summary>
    Public Function FileLoad(ByVal oData As IS1200_data, ByVal filename As String) As Boolean
        'Load a file
        'Return:  TRUE.  On a loading error the data is reset to a new file.   Note that validation of contents is not done.

        Dim doc As New XmlDocument
        ' With no resolver, external DTDs and entities referenced by the file are not fetched.
        doc.XmlResolver = Nothing
        Dim ne As XmlElement

        Dim s As String
        Dim tDMXfreq As Integer
        Dim tDMXslots As Integer

        Dim sc As IS1200_data.scene
        Dim cs_load As Integer


        'Parse, data conversions and load to RAM
        Try
            oData.Clear()
            doc.Load(filename)
            ' The filename is only taken once the XML has loaded.
            oData.filename = filename

            'Process the groups in sequence.  Using section names to locate the data associated with it

            'Setup
            ne = XMLutil.GetSectionElement(doc.DocumentElement, "SETUP")
            oData.title = XMLutil.GetNodeText(ne, "TITLE", "?")
            oData.author = XMLutil.GetNodeText(ne, "AUTHOR", "?")
            oData.DTstamp = Now()
            Try
                'Long parse error if bogus
                s = XMLutil.GetNodeText(ne, "DT", "?")
                Dim l As Long
                ' DT holds the hex tick count written by FileSave; the "?" default fails to parse
                ' and leaves the current time.
                l = CLng("&H" & s)
                oData.DTstamp = DateTime.FromBinary(l)
            Catch ex As Exception
            End Try

            'Get reqd scene information from setup
            tDMXfreq = CInt(XMLutil.GetNodeText(ne, "DMXFREQ", "30"))
            tDMXslots = CInt(XMLutil.GetNodeText(ne, "DMXSLOTS", "512"))
            ' Split stops at 512 fields, so the index below never passes 511.
            Dim delim(0) As Char
            delim(0) = ","c
            Dim sList() As String = _
                XMLutil.GetNodeText(ne, "DMXCTRLCH", "").Split(delim, 512)
            Dim i As Integer = 0
            For Each s In sList
                ' Only "1" makes the slot a control channel; other fields leave it 8-bit. The last
                ' field keeps the comma FileSave writes after every flag.
                If s.TrimEnd(","c) = "1" Then oData.dmxType(i) = IS1200_data.DMXSlotType.SLOT_CTRL
                i += 1
            Next


            'Scenes
            'Delete all existing
            'Load all scenes.   Notr validity of scene number not checked!!  
            oData.scenes.Clear()
            cs_load = 1

            For Each ne In XMLutil.GetSectionElement(doc.DocumentElement, "SCENES").GetElementsByTagName("SCENE")
                ' A scene loads only when its id equals the next expected number starting at 1;
                ' out-of-order or duplicate ids are skipped, and a missing id aborts the whole
                ' load.
                If CInt(ne.GetAttribute("id")) = cs_load Then
                    'Create new scene
                    sc = oData.sceneCreate
                    sc.name = XMLutil.GetValue(ne, "name", "?")
                    s = XMLutil.GetValue(ne, "fade", "")
                    If IsNumeric(s) Then sc.fade = CDbl(s) Else sc.fade = 0

                    s = XMLutil.GetValue(ne, "follow", "")
                    ' An unset follow is saved as an empty string, which reads back as Nothing
                    ' here.
                    If IsNumeric(s) Then sc.follow = CDbl(s) Else sc.follow = Nothing
                    ' Link and loop are taken as stored, with no range checks and no warning flags
                    ' set.
                    sc.link = XMLutil.GetValue(ne, "link", 0)
                    sc.loop = XMLutil.GetValue(ne, "loop", 0)

                    'Parse the DMX slot
                    sList = ne.InnerText.Split(delim, 512)

                    i = 0

                    For Each si As String In sList
                        If (i >= sc.slot.Length) Then Exit For

                        ' Empty fields stay unset; numbers are clamped into 0 to 255.
                        If IsNumeric(si) Then
                            Dim t As Integer = CInt(si)
                            If (t > 255) Then t = 255
                            If (t < 0) Then t = 0
                            sc.slot(i) = CType(t, Byte)
                        Else
                            sc.slot(i) = Nothing
                        End If
                        i += 1
                    Next

                    ' Advances only when a scene is accepted, so later scenes must continue the
                    ' sequence.
                    cs_load += 1
                End If

            Next


            'Now set size!!
            'Note that cutoff will hit at this point as univConverter only works with non-extended buffers
            oData.SetCapacity(tDMXslots, tDMXfreq, True)

        Catch ex As Exception
            oData.FileNew()
        End Try
        Return True
    End Function

    Public Function FileSave(ByVal oData As IS1200_data, ByVal filename As String) As Boolean
        'Save a file  (Show file format)
        'Return:  FALSE if an error in file saving. 


        Try

            Dim doc As New XmlDocument
            Dim sb As New System.Text.StringBuilder
            Dim i As Integer
            Dim sc As IS1200_data.scene

            doc.LoadXml("<CONFIG/>")   'Template file

            'Process the groups in sequence.  Using section names to locate the data associated with it

            'Setup
            doc.DocumentElement.SetAttribute("device", "is1200b")
            doc.DocumentElement.SetAttribute("family", "isplay")
            doc.DocumentElement.SetAttribute("filever", "2.0")
            doc.DocumentElement.AppendChild(doc.CreateComment("Brightfield Stageworks iSplay (C)2008-2010" & vbCrLf & _
                "File format for use with Software V2.0"))

            'Setup
            Dim ne As XmlElement = XMLutil.GetSectionElement(doc.DocumentElement, "SETUP")
            XMLutil.SetNodeText(ne, "TITLE", oData.title)
            XMLutil.SetNodeText(ne, "AUTHOR", oData.author)
            ' Ticks as 16 hex digits; FileLoad parses this with the "&H" prefix.
            XMLutil.SetNodeText(ne, "DT", Hex(oData.DTstamp.Ticks).PadLeft(16, "0"c))
            XMLutil.SetNodeText(ne, "DMXFREQ", CStr(oData.dmxfreq))
            XMLutil.SetNodeText(ne, "DMXSLOTS", CStr(oData.dmxslots))
            sb.Remove(0, sb.Length)
            ' Writes all 512 flags, each followed by a comma: "1," when set and "," when clear.
            For i = 0 To &H1FF
                If oData.dmxType(i) = IS1200_data.DMXSlotType.SLOT_CTRL Then
                    sb.Append("1,")
                Else
                    sb.Append(",")

                End If
            Next
            XMLutil.SetNodeText(ne, "DMXCTRLCH", sb.ToString())

            'Inputs  (not yet impl)
            ne = XMLutil.GetSectionElement(doc.DocumentElement, "INPUT")

            'Scheduler  (not yet impl)
            ne = XMLutil.GetSectionElement(doc.DocumentElement, "SCHEDULER")

            'Scenes
            ne = XMLutil.GetSectionElement(doc.DocumentElement, "SCENES")

            For Each sc In oData.scenes()

                'Scenes need an id.  Output in numeric order
                Dim nse As XmlElement = doc.CreateElement("SCENE")
                ' FileLoad keeps only scenes whose ids run 1, 2, 3 in document order, so the ids
                ' and the collection order decide what reloads.
                nse.SetAttribute("id", sc.id.ToString)

                'Scene attributes (minimal)
                nse.SetAttribute("name", sc.name)
                nse.SetAttribute("fade", sc.fade.ToString)
                nse.SetAttribute("follow", sc.follow.ToString)
                nse.SetAttribute("link", sc.link.ToString)
                nse.SetAttribute("loop", sc.loop.ToString)

                'Scene slots
                sb.Remove(0, sb.Length)
                For i = 0 To &H1FF
                    ' An unset slot leaves an empty field, which FileLoad reads back as Nothing.
                    If sc.slot(i).HasValue Then sb.Append(sc.slot(i).Value)
                    sb.Append(",")
                Next
                nse.AppendChild(doc.CreateTextNode(sb.ToString))

                ne.AppendChild(nse)
            Next

            ' The filename is updated only after the save succeeds; any failure returns False with
            ' it unchanged.
            doc.Save(filename)
            oData.filename = filename
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

End Class
