using System.Configuration;

namespace Scraper.Properties
{
    /// <summary>
    /// The addresses of the services the web jobs ask, from App.config; {0} takes the escaped query.
    /// </summary>
    internal sealed class Settings : ApplicationSettingsBase
    {
        public static Settings Default { get; } = (Settings)Synchronized(new Settings());

        [ApplicationScopedSetting]
        [DefaultSettingValue("https://suggestqueries.google.com/complete/search?client=firefox&ds=yt&q={0}")]
        public string SuggestUrl
        {
            get { return (string)this["SuggestUrl"]; }
        }

        [ApplicationScopedSetting]
        [DefaultSettingValue("https://www.youtube.com/results?search_query={0}")]
        public string VideoSearchUrl
        {
            get { return (string)this["VideoSearchUrl"]; }
        }

        [ApplicationScopedSetting]
        [DefaultSettingValue("https://www.google.com/search?num=100&q={0}")]
        public string WebSearchUrl
        {
            get { return (string)this["WebSearchUrl"]; }
        }
    }
}
