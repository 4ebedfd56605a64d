using System.Globalization;
using System.Resources;

namespace TelreTro.QVB.SampleDLL.My.Resources
{
    // The strings of My/Resources.resx.
    internal static class Resources
    {
        private static ResourceManager resourceMan;

        internal static ResourceManager ResourceManager
        {
            get
            {
                if (resourceMan == null)
                {
                    resourceMan = new ResourceManager("TelreTro.QVB.SampleDLL.My.Resources", typeof(Resources).Assembly);
                }
                return resourceMan;
            }
        }

        internal static CultureInfo Culture { get; set; }

        internal static string Zero
        {
            get { return ResourceManager.GetString("Zero", Culture); }
        }
    }
}
