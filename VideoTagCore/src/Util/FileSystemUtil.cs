/*
 * Writes a game's chain as JSON to a file named from the game key under a folder;
 * GetLocalInjuryBlockchainFile also names the file that TagBlockchain.GetLocalBlockchain reads.
 */
using System.IO;

namespace VideoTagCore.Util
{
    public static class FileSystemUtil
    {
        /// <summary>
        /// Saves a game's chain as InjuryBlockchain_{gameKey}.json under path.
        /// </summary>
        public static void WriteLocalInjuryBlockchainJson(string json, string gameKey, string path)
        {
            // CreateDirectory does nothing for an existing folder, but without it WriteAllText
            // throws when the folder is new.
            Directory.CreateDirectory(path);
            File.WriteAllText(GetLocalInjuryBlockchainFile(gameKey, path), json);
        }

        internal static string GetLocalInjuryBlockchainFile(string gameKey, string path)
        {
            return Path.Combine(path, "InjuryBlockchain_" + gameKey + ".json");
        }
    }
}
