Imports CommonUtilities
Imports CommonUtilities.SerializationHelper

Public Class CommonUtilitiesTests

    <Fact>
    Public Sub ConfigHandler_ConvertsSettingsAndFallsBackToTheDefault()
        ' MailPort converts to Integer. MailServer comes back as the passed default 25, and an
        ' unknown key as "smtp", so GetConfigValue hands back the default instead of throwing when
        ' it cannot supply the value as T.
        Assert.Equal(2525, ConfigHandler.GetConfigValue(Of Integer)("MailPort"))
        Assert.Equal(25, ConfigHandler.GetConfigValue(Of Integer)("MailServer", 25))
        Assert.Equal("smtp", ConfigHandler.GetConfigValue(Of String)("NoSuchSetting", "smtp"))
        Assert.Equal("1", ConfigHandler.GetConfigValue(Of String)("PropertyID"))
    End Sub

    ''' <summary>
    ''' SendEmail lets the SmtpException reach the caller rather than swallowing the failure.
    ''' </summary>
    <Fact>
    Public Sub UtilsHandler_SendEmail_TellsTheCallerWhenTheMailCannotGo()
        ' Nothing listens on port 1.
        Assert.ThrowsAny(Of Net.Mail.SmtpException)(Sub() UtilsHandler.SendEmail("guest@example.com", "", "Receipt", "valet@example.com", "Thank you", "127.0.0.1", "mailer", "mail-secret", "1"))
    End Sub

    <Fact>
    Public Sub SerializationHelpers_RoundTripsValuesAndObjects()
        Assert.True(SerializationHelpers.Deserialize(Of Boolean)(SerializationHelpers.Serialize(True)))
        Assert.Equal(-7, SerializationHelpers.Deserialize(Of Integer)(SerializationHelpers.Serialize(-7)))
        ' Parsing with InvariantCulture keeps the scale, and the round trip keeps "1.50" with both
        ' decimals.
        Dim price As Decimal = Decimal.Parse("1.50", Globalization.CultureInfo.InvariantCulture)
        Assert.Equal("1.50", SerializationHelpers.Deserialize(Of Decimal)(SerializationHelpers.Serialize(price)).ToString(Globalization.CultureInfo.InvariantCulture))
        ' A Nothing element inside a list and a Nothing string both survive the round trip.
        Dim list As New List(Of String) From {"a", Nothing, "c"}
        Assert.Equal(list, SerializationHelpers.Deserialize(Of List(Of String))(SerializationHelpers.Serialize(list)))
        Assert.Null(SerializationHelpers.Deserialize(Of String)(SerializationHelpers.Serialize(Of String)(Nothing)))
    End Sub

    <Fact>
    Public Sub InvokeHelper_RunsANonPublicMethodAndFillsOptionalParameters()
        ' Join is private and is called with one argument; the missing optional b gets its default
        ' 3, giving "x-3". An unknown name throws MissingMethodException.
        Assert.Equal("x-3", InvokeHelper.RunInstanceMethod(GetType(Target), "Join", New Target(), New Object() {"x"}))
        Assert.Throws(Of MissingMethodException)(Function() InvokeHelper.RunInstanceMethod(GetType(Target), "Nope", New Target(), New Object() {}))
    End Sub

    <Fact>
    Public Sub CacheSimple_KeepsReplacesAndDropsItems()
        Dim cache As New CacheSimple()
        ' A GUID key is used because GetCacheKeyList is Shared, so cache keys are visible across
        ' the whole process.
        Dim key As String = "test-" & Guid.NewGuid().ToString("N")
        cache.CacheData(key, "first", 5)
        ' Caching again under the same key replaces "first".
        cache.CacheData(key, "second", 5)
        Assert.Equal("second", cache.GetCacheData(key))
        Assert.Contains(key, CacheSimple.GetCacheKeyList())
        cache.CacheRemove(key)
        Assert.False(cache.CacheContains(key))
        Assert.Null(cache.GetCacheData(key))
    End Sub

    Private Class Target
        Private Function Join(a As String, Optional b As Integer = 3) As String
            Return a & "-" & b
        End Function
    End Class

End Class
