/*
 * Holds the product version string written to the uninstall registry entry.
 */
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media.Animation;
using System.Windows.Threading;

namespace GalvoTix
{
    public static class ProjectCommon
    {
        public const string ProductVersion = "1.0.1.0";
    }
}
