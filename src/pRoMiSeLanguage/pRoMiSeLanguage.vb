Namespace pRoMiSeLanguage

    Public Class Language_Data
        Public Property ItemID As Integer
        Public Property Lang As String = ""
    End Class

    'The texts of the pages, from an XML file of Form, Group, Item and Lang elements, each with its ID
    Public Class pRoMiSeLanguage
        'The texts of the form's group in the language, in item order; itemID -1: every item
        Public Shared Function ListLangInfo(ByVal formID As Integer, ByVal groupID As Integer, ByVal itemID As Integer, ByVal langID As Integer, ByVal xmlPath As String) As List(Of Language_Data)
            Dim texts = From form In XDocument.Load(xmlPath).Root.Elements("Form") Where CInt(form.@ID) = formID
                        From grp In form.Elements("Group") Where CInt(grp.@ID) = groupID
                        From item In grp.Elements("Item") Where itemID = -1 OrElse CInt(item.@ID) = itemID
                        From text In item.Elements("Lang") Where CInt(text.@ID) = langID
                        Order By CInt(item.@ID)
                        Select New Language_Data With {.ItemID = CInt(item.@ID), .Lang = text.Value}
            Return texts.ToList
        End Function
    End Class
End Namespace
