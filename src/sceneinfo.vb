' Holds one scene: 512 optional DMX slot levels, fade and follow times, link and loop numbers, and
' warning flags. Each setter turns user text into a stored value and then raises
' Scene_Info_Changed or Scene_Slot_Changed. Times are parsed by SetFadeFollow and shown by the
' Format methods, and both round to whole frames using the parent's dmxfreq. The two small classes
' at the end pair an action code with a name for input triggers.
Option Strict On
Option Explicit On

''' <summary>
''' iSplay scene
''' </summary>
Public Class scene
    ''' <summary>
    ''' Every time method reads parent.dmxfreq, so this must be set before any of them is called.
    ''' </summary>
    Public parent As IS1200_data

    Public id As Integer
    Public name As String
    Public fade As Double
    Public follow As Nullable(Of Double)
    Public link As Integer
    Public [loop] As Integer
    Public linkWarning As Boolean
    Public loopWarning As Boolean

    ''' <summary>
    ''' Indexes run from 0 to 511. Nothing means the slot is unset, which is not the same as level
    ''' 0.
    ''' </summary>
    Public slot(511) As Nullable(Of Byte)

    Public Event Scene_Slot_Changed(ByVal sender As scene, ByVal slotID As Integer)
    Public Event Scene_Info_Changed(ByVal sender As scene)

    Public Sub New(ByVal parent As iSplay.IS1200_data, ByVal id As Integer)
        Me.parent = parent
        Me.id = id
        Me.name = "New Scene"
        Me.fade = 0
        Me.follow = Nothing
        Me.link = 0
        Me.loop = 0

        Array.Clear(Me.slot, 0, Me.slot.Length)

    End Sub

    Public Sub SetName(ByVal value As String)
        'Cap at 16 chars and remove extraneous spaces

        Me.name = Left(value, 16).Trim().ToUpper
    End Sub

    Public Sub SetFadeTime(ByVal sHMS As String)

        Dim d As Nullable(Of Double) = SetFadeFollow(sHMS)
        ' Assigning Nothing to a Double stores 0, so a time that cannot be parsed leaves the fade
        ' at 0.
        Me.fade = Nothing
        If d.HasValue Then Me.fade = d.Value
        RaiseEvent Scene_Info_Changed(Me)
    End Sub

    Public Function FormatFadeTime() As String
        Dim s As String = ""

        ' A fade of zero or less shows as an empty string. Example at 30 Hz: a fade of 0.01 gives
        ' 0.3 frames, which rounds to 0, so the value becomes Round(1/30, 3) = 0.033 and shows as
        ' "0.033".
        If Me.fade > 0 Then
            Dim v As Double = Me.fade

            'Force v to be whole number of frames
            v = Math.Round(v * parent.dmxfreq) / parent.dmxfreq
            'Re-force non-zero
            If v = 0 Then v = Math.Round(1 / parent.dmxfreq, 3)

            ' Example at 119.5 s: m = 119 \ 60 = 1, ss = 59.5, shown as 01:59.500.
            If v >= 60 Then
                'Min:Sec format
                Dim m As Long
                Dim ss As Double
                m = CLng(Math.Truncate(v)) \ 60
                ss = v - (m * 60)
                s = Format$(m, "00:") & Format$(ss, "00.000")
            Else
                'Seconds - Milliseconds
                s = Format$(v, "0.000")
            End If

        End If

        Return s
    End Function

    Public Sub SetFollowTime(ByVal sHMS As String)
        Me.follow = SetFadeFollow(sHMS)
        RaiseEvent Scene_Info_Changed(Me)
    End Sub

    Public Function FormatFollowTime() As String
        Dim s As String = ""

        ' Unlike fade, follow keeps blank and zero apart: Nothing shows as "", while 0 shows as
        ' "0".
        If Me.follow.HasValue Then

            Dim v As Double = Me.follow.Value

            If v = 0 Then
                s = "0"
            Else
                'Force v to be whole number of frames
                v = Math.Round(v * parent.dmxfreq) / parent.dmxfreq
                'Re-force non-zero
                If v = 0 Then v = Math.Round(1 / parent.dmxfreq, 3)

                If v >= 60 Then
                    'Min:Sec format
                    Dim m As Long
                    Dim ss As Double
                    m = CLng(Math.Truncate(v)) \ 60
                    ss = v - (m * 60)
                    s = Format$(m, "00:") & Format$(ss, "00.000")
                Else
                    'Seconds - Milliseconds
                    s = Format$(v, "0.000")
                End If
            End If
        End If

        Return s
    End Function

    ''' <summary>
    ''' A link equal to the scene's own id, or above maxlink, is replaced by 0 and sets linkWarning.
    ''' Text that is not numeric also gives 0, but it only raises a warning when a positive loop has
    ''' no link to go to. In that case both flags are set.
    ''' </summary>
    Public Sub SetLink(ByVal sLink As String, ByVal maxlink As Integer)
        Me.linkWarning = False
        Me.loopWarning = False

        Me.link = 0
        If IsNumeric(sLink) Then Me.link = CInt(sLink)
        If Me.link = Me.id Or Me.link > maxlink Then
            Me.linkWarning = True
            Me.link = 0
            If Me.loop > 0 Then
                Me.linkWarning = True
                Me.loopWarning = True
            End If
        End If

        If Me.link = 0 AndAlso Me.loop > 0 Then
            Me.linkWarning = True
            Me.loopWarning = True
        End If

        RaiseEvent Scene_Info_Changed(Me)
    End Sub

    ''' <summary>
    ''' Loops above 10000 are capped and flagged. A positive loop while link is 0 is flagged. A
    ''' number too large for an Integer makes CInt throw, and the catch stores 0 with a warning.
    ''' Negative numbers are stored as given.
    ''' </summary>
    Public Sub SetLoop(ByVal sLoop As String)
        Me.loopWarning = False
        Try
            Me.loop = 0
            If IsNumeric(sLoop) Then
                Me.loop = CInt(sLoop)
                If Me.loop > 0 Then
                    If Me.loop > 10000 Then
                        Me.loop = 10000
                        Me.loopWarning = True
                    Else
                        If Me.link = 0 Then Me.loopWarning = True
                    End If
                End If
            End If
        Catch ex As Exception
            Me.loop = 0
            Me.loopWarning = True
        End Try

        RaiseEvent Scene_Info_Changed(Me)
    End Sub

    ''' <summary>
    ''' The Select cases are tried in order. Blank or "%" gives Nothing. Numbers are capped at 255.
    ''' Text starting with Z gives 0 and text starting with F gives 255. "n%" scales by n*255\100,
    ''' so "50%" gives 12750\100 = 127. A negative number makes CByte throw, and the catch leaves
    ''' the slot unset.
    ''' </summary>
    Public Sub SetSlot(ByVal SlotID As Integer, ByVal value As String)

        Dim vValue As Nullable(Of Byte) = Nothing
        Try

            value = value.Trim().ToUpper
            Select Case True
                Case (value.Length = 0 Or value = "%")
                    'Doesn't need processing
                Case IsNumeric(value)
                    Dim i As Integer = CInt(value)
                    If (i > 255) Then i = 255
                    vValue = CByte(i)
                Case value.StartsWith("Z")
                    vValue = CByte(0)
                Case value.StartsWith("F")
                    vValue = CByte(255)
                Case value.EndsWith("%")
                    Dim i As Integer = CInt(value.Substring(0, value.Length - 1))
                    i *= 255
                    i \= 100
                    If (i > 255) Then i = 255
                    vValue = CByte(i)
            End Select

        Catch ex As Exception
            'Not a storable number, (can be % or blank)
        End Try
        ' This sits outside the Try, so a SlotID outside 0..511 throws to the caller.
        Me.slot(SlotID) = vValue
        RaiseEvent Scene_Slot_Changed(Me, SlotID)
    End Sub
    Public Sub SetSlot(ByVal SlotID As Integer, ByVal value As Byte)
        Me.slot(SlotID) = value
        RaiseEvent Scene_Slot_Changed(Me, SlotID)
    End Sub
    ''' <summary>
    ''' An unset slot goes to 0 on the first increment, whatever inc is. A set slot is capped at
    ''' 255.
    ''' </summary>
    Public Sub IncSlot(ByVal SlotID As Integer, ByVal inc As Integer)
        Dim t As Integer
        If Me.slot(SlotID).HasValue Then
            'Current value plus a bit
            t = CInt(Me.slot(SlotID))
            t += inc
            If (t > 255) Then t = 255

            Me.slot(SlotID) = CByte(t)
        Else
            'Start from scratch
            Me.slot(SlotID) = CByte(0)
        End If
        RaiseEvent Scene_Slot_Changed(Me, SlotID)
    End Sub
    ''' <summary>
    ''' Going below zero clears the slot instead of stopping at 0: 3 minus 5 gives -2, so the slot
    ''' becomes Nothing. An unset slot stays unset, but the event is still raised.
    ''' </summary>
    Public Sub DecSlot(ByVal SlotID As Integer, ByVal dec As Integer)
        Dim t As Integer
        If Me.slot(SlotID).HasValue Then
            'Current value less a bit
            t = CInt(Me.slot(SlotID))
            t -= dec
            If t < 0 Then
                Me.slot(SlotID) = Nothing
            Else
                Me.slot(SlotID) = CByte(t)
            End If

        End If
        RaiseEvent Scene_Slot_Changed(Me, SlotID)
    End Sub

    ''' <summary>
    ''' Accepts "s" or "m:s"; three or more fields return Nothing. Each field multiplies the running
    ''' total by 60 before adding, so "1:30.5" gives 1, then 60 + 30.5 = 90.5. Positive totals are
    ''' capped at 3600, rounded to whole frames, and then rounded to 4 places. Zero and negative
    ''' totals pass through unrounded. Any parse error returns Nothing.
    ''' </summary>
    Private Function SetFadeFollow(ByVal s As String) As Nullable(Of Double)
        Dim v As Nullable(Of Double) = Nothing

        Try
            Dim l() As String
            Dim d As Double = 0

            l = s.Split(":"c)
            If l.Length < 3 Then
                For Each t As String In l
                    d *= 60
                    d += CDbl(t)
                Next

                'Hard limit on 1 hour fade??  Silly to go beyond this
                If d > 3600 Then d = 3600
                If d > 0 Then
                    'Force v to be whole number of frames
                    d = Math.Round(d * parent.dmxfreq) / parent.dmxfreq
                    'Re-force non-zero
                    If d = 0 Then d = 1 / parent.dmxfreq
                    d = Math.Round(d, 4)
                End If
                v = d
            End If

        Catch ex As Exception
            'Just exit quietly if invalid format??

        End Try

        Return v
    End Function

End Class

''' <summary>
''' Holds an action code and its name, which can only be set through the constructor.
''' </summary>
Public Class inputTriggerAction
    Private c_action As Byte
    Private c_name As String

    Public ReadOnly Property name() As String
        Get
            name = Me.c_name
        End Get
    End Property

    Public ReadOnly Property action() As Byte
        Get
            action = Me.c_action
        End Get
    End Property

    Public Sub New(ByVal action As Byte, ByVal name As String)
        Me.c_action = action
        Me.c_name = name
    End Sub
End Class

''' <summary>
''' The field initialisers are always overwritten by the constructor, which takes scene as a Byte
''' and widens it into the Short field.
''' </summary>
Public Class inputTrigger
    Public name As String = ""
    Public action As Byte = 0
    Public scene As Short = 0
    Public fade As Double = -1

    Public Sub New(ByVal name As String, ByVal action As Byte, ByVal scene As Byte, ByVal fade As Double)
        Me.name = name
        Me.action = action
        Me.scene = scene
        Me.fade = fade
    End Sub
End Class
