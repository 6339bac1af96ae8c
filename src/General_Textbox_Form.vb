''' <summary>
''' Asks for one line of text: a heading label, a text box, OK and Cancel.
''' </summary>
Friend Class General_Textbox_Form
End Class
