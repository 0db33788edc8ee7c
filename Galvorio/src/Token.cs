/*
 * Holds login session state: session and token strings, a version flag, and cookies kept in two
 * forms.
 */
using System.Collections.Generic;
using System.Net;

namespace Galvorio
{
    public class Token
    {
        public string SesInfo;
        public string TokInfo;

        public bool oldVersion = false;

        public CookieContainer CookieContainer = new CookieContainer();
        public Dictionary<string, string> cookies = new Dictionary<string, string>();
    }
}
