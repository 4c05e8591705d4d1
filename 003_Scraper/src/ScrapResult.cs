using CsvHelper.Configuration;

namespace Scraper
{
    /// <summary>
    /// A link found by a crawl; IsClicked once it has been opened from the list.
    /// </summary>
    public class ScrapResult
    {
        public string Url { get; set; }

        public bool IsClicked { get; set; }
    }

    /// <summary>
    /// The CSV columns of an exported result list.
    /// </summary>
    public sealed class VideoResultMap : ClassMap<ScrapResult>
    {
        public VideoResultMap()
        {
            Map(m => m.Url);
            Map(m => m.IsClicked);
        }
    }
}
