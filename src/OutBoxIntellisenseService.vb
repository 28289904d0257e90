Imports System.Globalization

''' <summary>
''' Decides from screen coordinates whether the help form should stay open. All positions, sizes and
''' margins are in pixels.
''' </summary>
Public Class OutBoxIntellisenseService
    ''' <summary>
    ''' </summary>
    ''' <param name="mousePosX"></param>
    ''' <param name="mousePosY"></param>
    ''' <param name="helpformTopLeftX"></param>
    ''' <param name="helpformTopLeftY"></param>
    ''' <param name="helpformWidth"></param>
    ''' <param name="helpformHeight"></param>
    ''' <returns>true if we detect a mouse move and should hide the form1 help form</returns>
    Public Function OutBox_MouseEnterHideHelp(ByVal mousePosX As Integer, ByVal mousePosY As Integer, ByVal helpformTopLeftX As Integer, ByVal helpformTopLeftY As Integer, ByVal helpformWidth As Integer, ByVal helpformHeight As Integer) As Boolean
        Dim doNothing As Boolean = False

        ' A True from either axis means hide. X is checked only when Y is inside the form or its
        ' margin.
        doNothing = outsideMouseMarginY(mousePosY, helpformTopLeftY, helpformHeight)

        If doNothing = True Then
            Return True
        End If
        doNothing = outsideMouseMarginX(mousePosX, helpformTopLeftX, helpformWidth)

        If doNothing = True Then
            Return True
        End If
        debugIt(" nouseenter=>ignore")
        Return False

    End Function
    ''' <summary>
    ''' </summary>
    ''' <param name="mouseY"></param>
    ''' <param name="helpformTop"></param>
    ''' <param name="helpformHeight"></param>
    ''' <returns>true if the mouse is outside a margin of the form and we should close the form</returns>
    Public Function outsideMouseMarginY(ByVal mouseY As Integer, ByVal helpformTop As Integer, ByVal helpformHeight As Integer) As Boolean
        '----Check Y margin----

        Dim marginY As Integer = 5  'defines the margin width about the outbox form in pixels. if mouse exceed margin the outbox should close.

        ' The bottom edge is excluded here, but the margin test below counts from it. With top=100
        ' and height=50, Y from 95 to 155 keeps the form, and 94 or 156 hides it.
        If mouseY >= helpformTop And mouseY < helpformTop + helpformHeight Then
            debugIt("Y inside help form")
            Return False
        End If

        If mouseY < helpformTop - marginY Then
            debugIt("Y just above help form")
            Return True
        End If

        If mouseY > helpformTop + helpformHeight + marginY Then
            debugIt("Y just below help form")
            Return True
        End If

        debugIt("X outside margin")
        Return False

    End Function
    ''' <summary>
    ''' 
    ''' </summary>
    ''' <param name="mouseX"></param>
    ''' <param name="helpformLeft"></param>
    ''' <param name="helpformWidth"></param>
    ''' <returns></returns>
    Public Function outsideMouseMarginX(ByVal mouseX As Integer, ByVal helpformLeft As Integer, ByVal helpformWidth As Integer) As Boolean
        '----Check X margin ----

        Dim marginX As Integer = 5  'Defines the margin width about the outbox form in pixels. If mouse exceeds margin the outbox should close.

        ' Same rule as the Y check. With left=100 and width=200, X from 95 to 305 keeps the form,
        ' and 94 or 306 hides it.
        If mouseX >= helpformLeft And mouseX < helpformLeft + helpformWidth Then
            debugIt("X inside help form")
            Return False
        End If

        If mouseX < helpformLeft - marginX Then
            debugIt("X just left of help form")
            Return True
        End If

        If mouseX > helpformLeft + helpformWidth + marginX Then
            debugIt("X just right of help form")
            Return True
        End If

        debugIt("X outside margin")
        Return False

    End Function
    ''' <summary>
    ''' 
    ''' </summary>
    ''' <param name="mousePosX"></param>
    ''' <param name="mousePosY"></param>
    ''' <param name="helpformLeftX"></param>
    ''' <param name="helpformTopY"></param>
    ''' <param name="helpformWidth"></param>
    ''' <param name="helpformHeight"></param>
    ''' <param name="oldX"></param>
    ''' <param name="oldY"></param>
    ''' <param name="fontHeight"></param>
    ''' <returns></returns>
    Public Function isMovingTowardHelpForm(ByVal mousePosX As Integer, ByVal mousePosY As Integer, ByVal helpformLeftX As Integer, ByVal helpformTopY As Integer, ByVal helpformWidth As Integer, ByVal helpformHeight As Integer, ByVal oldX As Integer, ByVal oldY As Integer, ByVal fontHeight As Integer) As Boolean


        ' Approaching on either axis is enough to keep the form. X is tried first.
        Dim retv As Boolean = False

        retv = isMovingTowardHelpFormX(mousePosX, helpformLeftX, helpformWidth, oldX)
        If retv = True Then
            Return True
        End If

        retv = isMovingTowardHelpFormY(mousePosY, helpformTopY, helpformHeight, oldY)
        If retv = True Then
            Return True
        End If
        Return False

    End Function
    ''' <summary>
    ''' 
    ''' </summary>
    ''' <param name="mousePosX"></param>
    ''' <param name="helpformLeftX"></param>
    ''' <param name="helpformWidth"></param>
    ''' <param name="oldX"></param>
    ''' <returns></returns>
    Public Function isMovingTowardHelpFormX(ByVal mousePosX As Integer, ByVal helpformLeftX As Integer, ByVal helpformWidth As Integer, ByVal oldX As Integer) As Boolean

        ' Here both edges count as inside, unlike the margin checks. Inside this band, X movement
        ' never counts as approaching, so the decision falls to Y.
        If mousePosX >= helpformLeftX And mousePosX <= helpformLeftX + helpformWidth Then ' in middle band
            Return False
        Else
            If mousePosX < helpformLeftX Then 'in left band
                ' Left of the form, X must grow toward it, and an unchanged X returns False. For
                ' example, left=100, oldX=80, now 90 gives True.
                If mousePosX > oldX Then
                    Return True
                Else
                    Return False
                End If
            Else ' in right band
                If mousePosX < oldX Then
                    Return True
                Else
                    Return False
                End If
            End If
        End If

    End Function
    ''' <summary>
    ''' 
    ''' </summary>
    ''' <param name="mousePosY"></param>
    ''' <param name="helpformTopY"></param>
    ''' <param name="helpformHeight"></param>
    ''' <param name="oldY"></param>
    ''' <returns></returns>
    Public Function isMovingTowardHelpFormY(ByVal mousePosY As Integer, ByVal helpformTopY As Integer, ByVal helpformHeight As Integer, ByVal oldY As Integer) As Boolean

        ' Same banding as X: above the form Y must grow, and below it Y must shrink. Equal values
        ' return False.
        If mousePosY >= helpformTopY And mousePosY <= helpformTopY + helpformHeight Then ' in middle band
            Return False
        Else
            If mousePosY < helpformTopY Then 'in upper band
                If mousePosY > oldY Then
                    Return True
                Else
                    Return False
                End If
            Else ' in lower band
                If mousePosY < oldY Then
                    Return True
                Else
                    Return False
                End If
            End If
        End If

    End Function

    ' ReSharper disable once InconsistentNaming
    Public Function doWeHideTheHelpForm(mousePos As Point, helpFormLocationPos As Point, fontHeight As Integer, helpFormWidth As Integer, helpformHeight As Integer, oldXY As Point) As Boolean
        debugIt("X movement=" & Math.Abs(mousePos.X - helpFormLocationPos.X).ToString)
        debugIt("Y movement=" & Math.Abs(mousePos.Y - helpFormLocationPos.Y).ToString)
        ' Order matters, because the top-left zone and the approach check keep the form before the
        ' margin test can hide it. With fontHeight 16, the zone is under 5 px away in X and under
        ' 21 px in Y, on either side.
        If Math.Abs(mousePos.X - helpFormLocationPos.X) < 5 AndAlso Math.Abs(mousePos.Y - helpFormLocationPos.Y) < 5 + fontHeight Then 'keep while on form and form top left
            'do nothing and keep form
            debugIt(" Form1 do nothing - 5px from helpform top left")
            Return False
        ElseIf (isMovingTowardHelpForm(mousePos.X, mousePos.Y, helpFormLocationPos.X, helpFormLocationPos.Y, helpFormWidth, helpformHeight, oldXY.X, oldXY.Y, fontHeight)) = True Then
            ' do nothing and keep form
            debugIt(" Form1 do nothing - moving toward helpform")
            Return False

        ElseIf OutBox_MouseEnterHideHelp(mousePos.X, mousePos.Y, helpFormLocationPos.X, helpFormLocationPos.Y, helpFormWidth, helpformHeight) = False Then
            debugIt(" Form1 helpform visible, do nothingg")
            'do nothing and keep form
            Return False
        Else
            debugIt(" Form1 helpform visible, out of margin => HIDE")
            'hide form1 info
            Return True
        End If
    End Function

    ' ReSharper disable once InconsistentNaming
    Public Sub debugIt(ByVal message As String)
        Dim type As String = "Form1"
        ' UTC and the invariant culture keep the timestamp format the same on every machine.
        ' Debug.Print writes only when DEBUG is defined.
        Debug.Print(Date.UtcNow.ToString("yyyy-MM-dd HH:mm:ss.fff", CultureInfo.InvariantCulture) & " " & type & ": " & message)
    End Sub


End Class
