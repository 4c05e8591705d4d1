using System;
using System.IO;
using System.Linq;
using System.Net;
using System.Xml.Serialization;
using CsvHelper;
using Scraper;
using Scraper.Properties;
using Xunit;

public class ProjectTests
{
    // The steps of MainWindow.NewProjectButtonClick.
    private static Project NewProject(string name)
    {
        var project = new Project { Description = "Enter your Description", Keyword = name, Name = name, Title = name, Tags = "", StarTime = DateTime.Now };
        project.initSettings();
        return project;
    }

    [Fact]
    public void NewProjectSettingsStartAsPlaceholdersAndSurviveSaveAndLoad()
    {
        var project = NewProject("cats");
        var settings = typeof(Project).GetProperties().Where(p => p.PropertyType == typeof(UISetting)).Select(p => (UISetting)p.GetValue(project)).ToList();
        Assert.All(settings, s => Assert.NotNull(s.Value));
        Assert.Equal("URL?", project.BMDigg.Value);
        Assert.Equal("Account?", project.RTTwitter.Value);
        Assert.Equal(1, project.TDOFFPing.State);
        Assert.Equal(0, project.TDONTitle.State);

        project.TDOFFPing.State = 0;
        project.MAILogin.Value = "me|secret";
        project.FacebookResults.Add(new ScrapResult { Url = "https://www.facebook.com/cats", IsClicked = true });
        project.GooglePlusResults.Add(new ScrapResult { Url = "https://plus.google.com/cats" });
        var serializer = new XmlSerializer(typeof(Project));
        var xml = new StringWriter();
        serializer.Serialize(xml, project);
        var loaded = (Project)serializer.Deserialize(new StringReader(xml.ToString()));

        Assert.Equal("cats", loaded.Keyword);
        Assert.Equal(0, loaded.TDOFFPing.State);
        Assert.Equal(1, loaded.TDOFFEmbeds.State);
        Assert.Equal("me|secret", loaded.MAILogin.Value);
        Assert.Equal("URL?", loaded.EXLKVideo5.Value);
        Assert.Empty(loaded.YoutubeResults);
        Assert.True(loaded.FacebookResults.Single().IsClicked);
        Assert.Equal("https://plus.google.com/cats", loaded.GooglePlusResults.Single().Url);
    }

    [Fact]
    public void VideoResultMapWritesAHeaderAndOneRowAResult()
    {
        var text = new StringWriter();
        var csv = new CsvWriter(text);
        csv.Configuration.RegisterClassMap<VideoResultMap>();
        csv.WriteRecords(new[] { new ScrapResult { Url = "http://a" }, new ScrapResult { Url = "http://b", IsClicked = true } });
        csv.Flush();
        Assert.Equal(new[] { "Url,IsClicked", "http://a,False", "http://b,True" }, text.ToString().Split(new[] { "\r\n" }, StringSplitOptions.RemoveEmptyEntries));
    }

    [Fact]
    public void PingSendsTheNameAndUrlAndThrowsWhenRefused()
    {
        using (var server = new LocalServer("<methodResponse><params><param><value><struct>" +
            "<member><name>flerror</name><value><boolean>0</boolean></value></member>" +
            "<member><name>message</name><value>Thanks</value></member></struct></value></param></params></methodResponse>"))
        {
            Ping.Send(server.Address, "cats & dogs", "http://v/watch?v=abc");
            Assert.Contains("<methodName>weblogUpdates.ping</methodName>", server.LastBody);
            Assert.Contains("<string>cats &amp; dogs</string>", server.LastBody);
            Assert.Contains("<string>http://v/watch?v=abc</string>", server.LastBody);

            server.Answer = server.Answer.Replace("<boolean>0</boolean>", "<boolean>1</boolean>");
            Assert.Throws<WebException>(() => Ping.Send(server.Address, "cats", "http://v"));
            server.Answer = "<methodResponse><fault><value><struct><member><name>faultString</name><value>No</value></member></struct></value></fault></methodResponse>";
            Assert.Throws<WebException>(() => Ping.Send(server.Address, "cats", "http://v"));
        }
    }

    [Fact]
    public void GenerateTagsJoinsTheSuggestionsOrGivesNothing()
    {
        using (var server = new LocalServer("[\"cats\",[\"cats funny\",\"cats \\\"meow\\\"\"]]"))
        {
            Settings.Default["SuggestUrl"] = server.Address + "suggest?q={0}";
            var project = NewProject("cats & dogs");
            project.GenerateTags();
            Assert.Equal("/suggest?q=cats%20%26%20dogs", server.LastPath);
            Assert.Equal("cats funny, cats \"meow\"", project.Tags);

            server.Answer = "[\"cats\",[]]";
            project.GenerateTags();
            Assert.Equal("", project.Tags);
        }
    }

    [Fact]
    public void CheckRankingGivesThePositionAmongDistinctVideosOrNotFound()
    {
        using (var server = new LocalServer("<a href=\"/watch?v=one\"></a><a href=\"/watch?v=one\"></a><a href=\"/watch?v=two\"></a>"))
        {
            Settings.Default["VideoSearchUrl"] = server.Address + "results?q={0}";
            var project = NewProject("cats");
            project.YoutubeURL = "https://www.youtube.com/watch?v=two";
            Assert.Equal("Rank: 2", project.CheckRanking());
            project.YoutubeURL = "https://www.youtube.com/watch?v=three";
            Assert.StartsWith("Not found", project.CheckRanking());
        }
    }
}
