Imports System.Reflection
Imports Xunit

Namespace Tests
    ''' <summary>
    ''' Exposes ProviderBase's constructor so the tests can build providers straight from a model
    ''' string, once as a bare model and once as a full namespace.
    ''' </summary>
    Public Class ShopProvider
        Inherits Data.ProviderBase
        Public Sub New(ByVal model As String)
            MyBase.New(model)
        End Sub
    End Class

    Public Class DataTests
        <Fact>
        Public Sub ModelLoadingByConvention()
            ' Lookup goes by model, data type and class name; the lower-case call shows case is
            ' ignored, and unknown names yield Nothing rather than throwing.
            Assert.IsType(Of Shop.Data.Xml.Goods)(Activator.GetDataInstance("Shop", "Xml", "Goods"))
            Assert.IsType(Of Shop.Data.Xml.Goods)(Activator.GetDataInstance("shop", "xml", "goods"))
            Assert.IsType(Of Shop.Data.Xml.Provider)(Activator.GetProviderInstance("Shop.Data.Xml"))
            Assert.Null(Activator.GetDataInstance("Shop", "Xml", "Missing"))
            Assert.Null(Activator.GetProviderInstance("Missing"))
        End Sub

        <Fact>
        Public Sub ProviderCachesInstancesAndInvokes()
            Dim byConvention As New ShopProvider("Shop")
            Assert.Equal("Xml", byConvention.DataType)
            ' GetInstance hands back one cached object per class name, while NewInstance builds a
            ' new one on every call.
            Dim goods As Shop.Data.Xml.Goods = byConvention.GetInstance(Of Shop.Data.Xml.Goods)("Goods")
            Assert.NotNull(goods)
            Assert.Same(goods, byConvention.GetInstance(Of Shop.Data.Xml.Goods)("Goods"))
            Assert.NotSame(goods, byConvention.NewInstance(Of Shop.Data.Xml.Goods)("Goods"))

            Dim formatted As New ShopProvider("Shop.Data.Xml")
            Assert.Null(formatted.NewInstance(Of Shop.Data.Xml.Goods)("Goods"))
            ' In this format string, {0} receives the class name and the part after the comma
            ' names the assembly, so Goods now resolves where the bare model found nothing.
            formatted.Provider = "Zenvanex.Shop.Data.Xml.{0},Zenvanex.Shop.Data.Xml"
            Assert.IsType(Of Shop.Data.Xml.Goods)(formatted.NewInstance(Of Shop.Data.Xml.Goods)("Goods"))
            ' Greet is Shared, so no target object is passed.
            Assert.Equal("hello pen", formatted.InvokeMethod("Greet", BindingFlags.InvokeMethod Or BindingFlags.Public Or BindingFlags.Static, Nothing, New Object() {"pen"}))
        End Sub
    End Class
End Namespace
