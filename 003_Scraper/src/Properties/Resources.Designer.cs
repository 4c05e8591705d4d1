using System.Resources;

namespace Scraper.Properties
{
    /// <summary>
    /// The strings of Resources.resx.
    /// </summary>
    internal static class Resources
    {
        private static readonly ResourceManager resourceManager = new ResourceManager("Scraper.Properties.Resources", typeof(Resources).Assembly);

        /// <summary>The description template; [KEYWORD] stands for the project keyword.</summary>
        internal static string editText
        {
            get { return resourceManager.GetString("editText"); }
        }

        /// <summary>The XML-RPC ping servers, one address a line.</summary>
        internal static string ping_list
        {
            get { return resourceManager.GetString("ping_list"); }
        }
    }
}
