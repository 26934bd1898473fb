/*
 * Holds the expected SHA-256 digests, as uppercase hex without dashes, that setup compares against
 * the embedded update assembly, the clean MSI and the installed desktop executable.
 */
using System.Security.Principal;
using System.Windows.Forms;
using Microsoft.Win32;

internal static class Digests {
    internal const string Update = "46690921305ADDE48F00087DBC05815F15B676280A3B7451DFAA4278DA027443";
    internal const string Clean = "0E0DE1079B918AFC779D2E4123BFEDD85B1DF869B4B4EEF6FAA1163D1E0151D6";
    internal const string Desktop = "2D7671129DF6AA248E54695E17D0D7C9F50C0BF4D921D30DA1891EEEA7AA54D8";
}
