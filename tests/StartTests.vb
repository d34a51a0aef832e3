' Checks that each onAction callback in the mail-compose ribbon XML names a public instance method
' of Serienmail.Ribbon.
Imports System.Reflection
Imports System.Xml.Linq

Public Class StartTests
    Inherits AddInTests
    <Fact>
    Public Sub ComposeRibbonActionsArePublicMethodsOfRibbon()
        Dim xml = XDocument.Parse(AddIn.Ribbon.GetCustomUI("Microsoft.Outlook.Mail.Compose"))
        Dim actions = xml.Descendants().Select(Function(e) e.Attribute("onAction")).Where(Function(a) a IsNot Nothing).Select(Function(a) a.Value).ToList()

        ' Adding or removing a ribbon button changes this expected count of seven.
        Assert.Equal(7, actions.Count)
        For Each action In actions
            Assert.NotNull(GetType(Serienmail.Ribbon).GetMethod(action, BindingFlags.Public Or BindingFlags.Instance))
        Next
    End Sub
End Class
