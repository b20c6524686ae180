using System.ComponentModel.Design;
using System.Diagnostics;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace welnoFen.My
{
    [StandardModule]
    [HideModuleName]
    [DebuggerNonUserCode]
    internal static class MySettingsProperty
    {

        [HelpKeyword("My.Settings")]
        internal static MySettings Settings
        {
            [DebuggerNonUserCode]
            get
            {
                return MySettings.Default;
            }
        }
    }
}
