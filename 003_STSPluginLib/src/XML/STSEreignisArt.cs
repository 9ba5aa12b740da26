/*
 * Event kinds as the lowercase strings the Ereignis method passes in the art attribute of its
 * request.
 */
using System;

namespace STSPluginLib.XML
{
    public static class STSEreignisArt
    {
        public const String EINFAHRT = "einfahrt";
        public const String AUSFAHRT = "ausfahrt";
        public const String ANKUNFT = "ankunft";
        public const String ABFAHRT = "abfahrt";
        public const String ROTHALT = "rothalt";
        public const String WURDEGRUEN = "wurdegruen";
    }
}
