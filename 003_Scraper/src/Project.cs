using System;
using System.Collections.ObjectModel;
using System.Linq;
using System.Net;
using System.Text;
using System.Text.RegularExpressions;
using System.Windows;
using System.Windows.Threading;
using Scraper.Properties;

namespace Scraper
{
    /// <summary>
    /// A video project, saved as Projects/Name.xml by MainWindow's XmlSerializer. Each UISetting holds the
    /// State of a selector or check (for a selector, index 1 = still to do) and the Value of its text box.
    /// </summary>
    public class Project
    {
        public Project()
        {
            YoutubeResults = new ObservableCollection<ScrapResult>();
            FacebookResults = new ObservableCollection<ScrapResult>();
            GooglePlusResults = new ObservableCollection<ScrapResult>();
        }

        public string Name { get; set; }
        public string Keyword { get; set; }
        public string Title { get; set; }
        public string Description { get; set; }
        public string Tags { get; set; }
        public string YoutubeURL { get; set; }
        public int PingCounter { get; set; }
        public DateTime StarTime { get; set; }
        public DateTime EndTime { get; set; }
        public bool IsDone { get; set; }
        public bool OnSEODone { get; set; }
        public bool OffSEODone { get; set; }

        public ObservableCollection<ScrapResult> YoutubeResults { get; set; }
        public ObservableCollection<ScrapResult> FacebookResults { get; set; }
        public ObservableCollection<ScrapResult> GooglePlusResults { get; set; }

        // Backlinks
        public UISetting PROnehour { get; set; }
        public UISetting PRWiki { get; set; }
        public UISetting PREdu { get; set; }

        // Bookmarks
        public UISetting BMDigg { get; set; }
        public UISetting BMDelicious { get; set; }
        public UISetting BMReddit { get; set; }
        public UISetting BMStumble { get; set; }
        public UISetting BMDiigo { get; set; }

        // Retweets
        public UISetting RTTwitter { get; set; }
        public UISetting RTTwitterURL { get; set; }
        public UISetting RTFlauntt { get; set; }
        public UISetting RTIntweetive { get; set; }
        public UISetting RTTwitterbl { get; set; }
        public UISetting RTFiverr { get; set; }
        public UISetting RTFiverrURL { get; set; }

        // Paid
        public UISetting RAViews { get; set; }
        public UISetting RALikes { get; set; }
        public UISetting RAComments { get; set; }
        public UISetting RAFavs { get; set; }
        public UISetting RASubs { get; set; }
        public UISetting RAYTNuke { get; set; }
        public UISetting RAVagex { get; set; }
        public UISetting RAVagexAaccount { get; set; }
        public UISetting RAMturk { get; set; }
        public UISetting RAFiverr1 { get; set; }
        public UISetting RAFiverr2 { get; set; }
        public UISetting RAFiverr3 { get; set; }

        // Extra
        public UISetting EXPlay1 { get; set; }
        public UISetting EXPlay2 { get; set; }
        public UISetting EXPlay3 { get; set; }
        public UISetting EXLWAccount { get; set; }
        public UISetting EXLKVideo1 { get; set; }
        public UISetting EXLKVideo2 { get; set; }
        public UISetting EXLKVideo3 { get; set; }
        public UISetting EXLKVideo4 { get; set; }
        public UISetting EXLKVideo5 { get; set; }

        // To-do, on the page: checks
        public UISetting TDONTitle { get; set; }
        public UISetting TDONDesc { get; set; }
        public UISetting TDONTags { get; set; }
        public UISetting TDONVRes { get; set; }
        public UISetting TDONComments { get; set; }
        public UISetting TDONTrans { get; set; }

        // To-do, off the page: selectors
        public UISetting TDOFFPing { get; set; }
        public UISetting TDOFFBacklinks { get; set; }
        public UISetting TDOFFSocialBM { get; set; }
        public UISetting TDOFFFBBacklinks { get; set; }
        public UISetting TDOFFGooglePlus { get; set; }
        public UISetting TDOFFRTweets { get; set; }
        public UISetting TDOFFPlaylist { get; set; }
        public UISetting TDOFFLinkW { get; set; }
        public UISetting TDOFFEmbeds { get; set; }
        public UISetting TDOFFPaidVL { get; set; }

        // E-Mail
        public UISetting MAILDescription { get; set; }
        public UISetting MAILKeyword { get; set; }
        public UISetting MAILURL { get; set; }
        public UISetting MAILogin { get; set; }
        public UISetting MAILServer { get; set; }
        public UISetting MAILList { get; set; }

        /// <summary>
        /// Gives a new project its settings: placeholders "URL?" and "Account?" (which Export URLs leaves out)
        /// in the address boxes, selectors still to do (State 1) and the on-page checks unticked (State 0).
        /// </summary>
        public void initSettings()
        {
            // Backlinks
            PROnehour = new UISetting(1, "");
            PRWiki = new UISetting(1, "URL?");
            PREdu = new UISetting(1, "URL?");

            // Bookmarks
            BMDigg = new UISetting(1, "URL?");
            BMDelicious = new UISetting(1, "URL?");
            BMReddit = new UISetting(1, "URL?");
            BMStumble = new UISetting(1, "URL?");
            BMDiigo = new UISetting(1, "URL?");

            // Retweets
            RTTwitter = new UISetting(1, "Account?");
            RTTwitterURL = new UISetting(1, "URL?");
            RTFlauntt = new UISetting(1, "");
            RTIntweetive = new UISetting(1, "");
            RTTwitterbl = new UISetting(1, "");
            RTFiverr = new UISetting(1, "");
            RTFiverrURL = new UISetting(0, "URL?");

            // Paid
            RAViews = new UISetting(1, "");
            RALikes = new UISetting(1, "");
            RAComments = new UISetting(1, "");
            RAFavs = new UISetting(1, "");
            RASubs = new UISetting(1, "");
            RAYTNuke = new UISetting(1, "");
            RAVagex = new UISetting(1, "");
            RAVagexAaccount = new UISetting(0, "Account?");
            RAMturk = new UISetting(1, "");
            RAFiverr1 = new UISetting(1, "");
            RAFiverr2 = new UISetting(1, "");
            RAFiverr3 = new UISetting(1, "");

            // Extra
            EXPlay1 = new UISetting(1, "URL?");
            EXPlay2 = new UISetting(1, "URL?");
            EXPlay3 = new UISetting(1, "URL?");
            EXLWAccount = new UISetting(1, "Account?");
            EXLKVideo1 = new UISetting(0, "URL?");
            EXLKVideo2 = new UISetting(0, "URL?");
            EXLKVideo3 = new UISetting(0, "URL?");
            EXLKVideo4 = new UISetting(0, "URL?");
            EXLKVideo5 = new UISetting(0, "URL?");

            // To-do, on the page: checks
            TDONTitle = new UISetting(0, "");
            TDONDesc = new UISetting(0, "");
            TDONTags = new UISetting(0, "");
            TDONVRes = new UISetting(0, "");
            TDONComments = new UISetting(0, "");
            TDONTrans = new UISetting(0, "");

            // To-do, off the page: selectors
            TDOFFPing = new UISetting(1, "");
            TDOFFBacklinks = new UISetting(1, "");
            TDOFFSocialBM = new UISetting(1, "");
            TDOFFFBBacklinks = new UISetting(1, "");
            TDOFFGooglePlus = new UISetting(1, "");
            TDOFFRTweets = new UISetting(1, "");
            TDOFFPlaylist = new UISetting(1, "");
            TDOFFLinkW = new UISetting(1, "");
            TDOFFEmbeds = new UISetting(1, "");
            TDOFFPaidVL = new UISetting(1, "");

            // E-Mail
            MAILDescription = new UISetting(0, "");
            MAILKeyword = new UISetting(0, "");
            MAILURL = new UISetting(0, "");
            MAILogin = new UISetting(0, "");
            MAILServer = new UISetting(0, "");
            MAILList = new UISetting(0, "");
        }

        /// <summary>
        /// Sets Tags to the search suggestions for Keyword, joined by ", "; to "" when there are none or the
        /// request fails. The suggestion service answers ["keyword",["suggestion",...]].
        /// </summary>
        public void GenerateTags()
        {
            try
            {
                var answer = Download(Settings.Default.SuggestUrl, Keyword);
                var suggestions = Regex.Match(answer, @"^\s*\[\s*""(?:[^""\\]|\\.)*""\s*,\s*\[(.*?)\]", RegexOptions.Singleline).Groups[1].Value;
                Tags = string.Join(", ", Regex.Matches(suggestions, @"""((?:[^""\\]|\\.)*)""").Cast<Match>()
                    .Select(m => Regex.Unescape(m.Groups[1].Value)));
            }
            catch (Exception)
            {
                Tags = string.Empty;
            }
        }

        /// <summary>
        /// Returns the position of this project's video (the id after '=' in YoutubeURL) among the distinct videos
        /// of the search results for Keyword, or a text saying it is not among them. A failed request throws.
        /// </summary>
        public string CheckRanking()
        {
            var videoId = YoutubeURL.Split('=')[1];
            var page = Download(Settings.Default.VideoSearchUrl, Keyword);
            var ids = Regex.Matches(page, @"watch\?v=([\w-]+)").Cast<Match>().Select(m => m.Groups[1].Value).Distinct().ToList();
            var position = ids.IndexOf(videoId) + 1;
            return position > 0 ? "Rank: " + position : "Not found in the first " + ids.Count + " results";
        }

        public void CrawlFacebook()
        {
            Crawl("facebook.com", FacebookResults);
        }

        public void CrawlGooglePlus()
        {
            Crawl("plus.google.com", GooglePlusResults);
        }

        /// <summary>
        /// Searches the web for Keyword on one site and adds each link on that site that the list doesn't hold yet.
        /// Runs on its own thread: the list is changed on the UI thread, and a failure is only reported.
        /// </summary>
        private void Crawl(string site, ObservableCollection<ScrapResult> results)
        {
            try
            {
                var page = WebUtility.HtmlDecode(Download(Settings.Default.WebSearchUrl, "site:" + site + " " + Keyword));
                var links = Regex.Matches(page, @"https?://([\w-]+\.)*" + Regex.Escape(site) + @"/[^\s""'<>&]*")
                    .Cast<Match>().Select(m => m.Value).Distinct().ToList();
                Application.Current.Dispatcher.BeginInvoke(DispatcherPriority.Background,
                    (Action)(() =>
                    {
                        var added = links.Where(link => results.All(r => r.Url != link)).ToList();
                        foreach (var link in added) results.Add(new ScrapResult { Url = link });
                        MainWindow.UpdateStatus(added.Count + " new results from " + site + "!");
                    }));
            }
            catch (Exception)
            {
                MainWindow.UpdateStatus("There was an Error! Try again.");
            }
        }

        private static string Download(string address, string query)
        {
            using (var client = new WebClient { Encoding = Encoding.UTF8 })
            {
                client.Headers[HttpRequestHeader.UserAgent] = "Mozilla/5.0";
                return client.DownloadString(string.Format(address, Uri.EscapeDataString(query)));
            }
        }
    }
}
