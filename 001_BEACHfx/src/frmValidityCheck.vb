Option Explicit On


Imports System.Data.OleDb
Imports System.Windows.Forms
Imports System.IO
Imports System.Math
Imports System.ComponentModel
Imports System.Threading


''' <summary>
''' Dialog that runs the database validity check on a background thread and lets the results be
''' saved, copied or printed once the check has finished.
''' </summary>
Public Class frmValidityCheck

#Region " Private Data "

    Private thrValidation As Thread
    Private myReader As StringReader
#End Region


#Region " Form Events "

#Region " Form Load "

    Private Sub frmValidityCheck_Load(ByVal sender As Object, _
                    ByVal e As System.EventArgs) Handles MyBase.Load

        Try

            ' A shown box can't be written from another thread (Mono's X11 driver hangs): the check
            ' writes into a box of its own, copied into the dialog's when the check ends.
            Dim rtbCheck As New RichTextBox
            Dim clsValidation As clsValidityCheckThread = New clsValidityCheckThread(rtbCheck)

            ' The check runs on its own thread so the dialog stays responsive. The reference is
            ' kept so Close, Save and Copy can test IsAlive.
            thrValidation = New Thread(Sub()
                                           clsValidation.ValidateDatabase()
                                           Me.Invoke(New MethodInvoker(Sub() rtbValidityCheckResults.Rtf = rtbCheck.Rtf))
                                       End Sub)

            thrValidation.Start()

        Catch oExcep As Exception

            WriteUnhandledError("frmValidityCheck_Load", Me.Name, oExcep, "")
        End Try
    End Sub

#End Region
    Private Sub frmValidityCheck_Closing(ByVal sender As System.Object, _
                    ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Try

            'make sure that our validation thread is stopped
            If Not IsNothing(thrValidation) Then
                If thrValidation.IsAlive = True Then
                    ' The check is stopped if the form closes mid-run. The thread is cleared so
                    ' later checks do not see it as running.
                    thrValidation.Abort()
                    thrValidation = Nothing
                End If
            End If

        Catch oExcep As Exception

            WriteUnhandledError("frmValidityCheck_Closing", Me.Name, oExcep, "")
        End Try
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, _
                ByVal e As System.EventArgs) Handles cmdClose.Click
        Try

            If Not IsNothing(thrValidation) Then
                If thrValidation.IsAlive = True Then
                    thrValidation.Abort()
                    thrValidation = Nothing
                End If
            End If

            ' Close raises Closing again, but the thread is already cleared here, so it is not
            ' aborted twice.
            Me.Close()

        Catch oExcep As Exception

            WriteUnhandledError("cmdClose_Click", Me.Name, oExcep, "")
        End Try
    End Sub

#End Region  'Form Events

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        Try
            'if thread is still running then ignore request
            If Not IsNothing(thrValidation) Then
                ' Saving is ignored while the check is still running, so partial results are never
                ' written.
                If thrValidation.IsAlive = True Then
                    Exit Sub
                End If
            End If

            Dim sFileName As String

            With sdlgSaveValidityOutput
                .Title = "Save Validation Output"
                .Filter = "Rich Text Format .rtf File (*.rtf)|*.rtf"
                .FilterIndex = 1

                If .ShowDialog(Me) <> Windows.Forms.DialogResult.Cancel Then
                    sFileName = .FileName
                    rtbValidityCheckResults.SaveFile(sFileName)
                End If
            End With
        Catch oExcep As Exception
            WriteUnhandledError("cmdSave_Click", Me.Name, oExcep, "")
        End Try
    End Sub

    Private Sub cmdCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCopy.Click
        Try
            'if thread is still running then ignore request
            If Not IsNothing(thrValidation) Then
                ' Copying is ignored while the check is still running.
                If thrValidation.IsAlive = True Then
                    Exit Sub
                End If
            End If

            ' Only the plain text goes to the clipboard, so any formatting is dropped.
            Clipboard.SetDataObject(rtbValidityCheckResults.Text)
        Catch oExcep As Exception
            WriteUnhandledError("cmdCopy_Click", Me.Name, oExcep, "")
        End Try
    End Sub

    Private Sub cmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrint.Click
        Try
            Dim pPreview As New PrintPreviewDialog

            Dim sText As String = rtbValidityCheckResults.Text

            ' The reader is kept as a field because PrintPage is raised once per page and each
            ' page must carry on from where the last one stopped. A new Print replaces it, so
            ' printing restarts at the first line.
            myReader = New StringReader(sText)

            prDoc.Print()

        Catch oExcep As Exception
            WriteUnhandledError("cmdPrint_Click", Me.Name, oExcep, "")
        End Try

    End Sub

    Private Sub prDoc_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles prDoc.PrintPage

        Dim myBrush As SolidBrush = Nothing
        Dim myFont As Font = Nothing
        Dim myGraph As Graphics

        Dim fltLines As Single = 0
        Dim fltYPos As Single = 0
        Dim intCount As Integer = 0
        Dim fltLeftMargin As Single = 0
        Dim fltTopMargin As Single = 0
        Dim sLine As String = 0
        Try
            'the brush that will do our drawing
            'and other drawing related items
            myBrush = New SolidBrush(Color.Black)
            Dim myPen As Pen = New Pen(Color.Black, 3)
            'the font to be used

            myFont = New Font("Arial", 10)

            'my graphics item to draw to
            myGraph = e.Graphics

            'do our calculations
            fltLines = 0
            fltYPos = 0
            intCount = 0

            fltLeftMargin = e.MarginBounds.Left
            fltTopMargin = e.MarginBounds.Top
            sLine = Nothing

            'Calculate the number of lines for each page
            fltLines = e.MarginBounds.Height / myFont.GetHeight(e.Graphics)

            'read the first line
            sLine = myReader.ReadLine()

            'draw the lines (up to the number of lines) to fill a page
            While intCount < fltLines And sLine IsNot Nothing
                'calculate the y position to draw the current line
                fltYPos = fltTopMargin + (intCount * myFont.GetHeight(e.Graphics))

                'Draw the Line
                e.Graphics.DrawString(sLine, myFont, myBrush, fltLeftMargin, fltYPos, New StringFormat)

                intCount += 1
                ' A full page leaves the next line in the reader for the next page.
                If intCount < fltLines Then sLine = myReader.ReadLine()
            End While

            'do we need another page?
            If (myReader.Peek() <> -1) Then
                e.HasMorePages = True
            Else
                e.HasMorePages = False
            End If

        Catch oExcep As Exception
            WriteUnhandledError("prDoc_PrintPage", Me.Name, oExcep, "")
        Finally
            ' The brush is released on every page, even when drawing fails.
            myBrush.Dispose()
        End Try

    End Sub

    Private Sub frmValidityCheck_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested
        OpenHelpFile(Me, "40")
    End Sub
End Class
