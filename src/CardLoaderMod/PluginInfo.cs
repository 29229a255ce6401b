/*
 * Holds the plugin's identifying constants as compile-time strings in one static class.
 */
using BepInEx;
using UnityEngine;
using DiskCardGame;

namespace CardLoaderMod
{
    public static class PluginInfo
    {
        public const string PLUGIN_GUID = "randomizer";
        public const string PLUGIN_NAME = "randomizer";
        public const string PLUGIN_VERSION = "1.0.0";
    }
}
