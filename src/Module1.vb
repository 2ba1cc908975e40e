Imports System.Drawing
Imports System.Windows.Forms

Module Module1
    'Call a procedure that toggles the selected text  
    'to a bold font if the style sent in is bold.  
    Public Sub ToggleStyle(ByVal rtbMW As RichTextBox, _
    ByVal style As FontStyle)
        'Toggle the font style for the selected text.  
        'Note that FontStyle is an enumeration that  
        'can be added to itself to return compound styles.  
        'Bold = 1, Italic = 2, Bold+Italic = 3.  
        'Some fonts do not support Bold or Italic,  
        'so ensure your font supports the new style.  
        Dim bitorBoldItalic, bitorBoldItalicUnderline, bitorBoldUnderline As Object
        Dim currentFont As Font
        Dim bitorItalicUnderline As Object
        ' Starts as Regular (0). Each flag below is added at most once, so the sum equals the
        ' bitwise combination of the flags.
        Dim newStyleN As FontStyle

        ' SelectionFont is Nothing when the selection mixes fonts, and then nothing changes.
        If rtbMW.SelectionFont IsNot Nothing Then
            'Get the selection font from the rtb.  
            'Note that the selection font contains the  
            'attributes of the first character  
            'of the selection.  
            currentFont = rtbMW.SelectionFont
            'Compound style values.  
            bitorBoldItalic = 3
            ' Underline is 4, so 5 = Bold + Underline, 6 = Italic + Underline and 7 = all three.
            bitorBoldUnderline = 5
            bitorItalicUnderline = 6
            bitorBoldItalicUnderline = 7

            'Get the current font style from the selected text  
            'and turn on or off as required.  
            With rtbMW.SelectionFont
                ' Each attribute named in style is flipped against the first selected character.
                ' For example, style Bold on Italic text gives Bold + Italic (3).
                If style = FontStyle.Bold Or _
                style = bitorBoldItalic Or _
                style = bitorBoldUnderline Or _
                style = bitorBoldItalicUnderline Then

                    If Not .Bold Then
                        newStyleN += FontStyle.Bold
                    End If
                Else

                    ' Attributes not named in style are carried over unchanged from the current
                    ' font.
                    If .Bold Then
                        newStyleN += FontStyle.Bold
                    End If
                End If

                If style = FontStyle.Italic Or _
                style = bitorBoldItalic Or _
                style = bitorItalicUnderline Or _
                style = bitorBoldItalicUnderline Then

                    If Not .Italic Then
                        newStyleN += FontStyle.Italic
                    End If
                Else

                    If .Italic Then
                        newStyleN += FontStyle.Italic
                    End If
                End If

                If style = FontStyle.Underline Or _
                style = bitorBoldUnderline Or _
                style = bitorItalicUnderline Or _
                style = bitorBoldItalicUnderline Then

                    If Not .Underline Then
                        newStyleN += FontStyle.Underline
                    End If
                Else

                    If .Underline Then
                        newStyleN += FontStyle.Underline
                    End If
                End If

                ' Strikeout has no button of its own and is always carried over.
                If .Strikeout Then
                    newStyleN += FontStyle.Strikeout
                End If
            End With
            'Assign the new font to the selected text.  
            rtbMW.SelectionFont = New Font(currentFont.FontFamily, _
                currentFont.Size, newStyleN)
            ' Mono's RichTextBox reports the old font of a selection made by mouse or keyboard
            ' until the selection is set again.
            rtbMW.Select(rtbMW.SelectionStart, rtbMW.SelectionLength)
            'Set focus back to the rich text box.  
            rtbMW.Focus()
        End If
    End Sub
End Module
