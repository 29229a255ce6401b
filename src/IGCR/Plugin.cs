/*
 * Replaces the opponent's queued cards with random picks while a card battle scene is loaded.
 * Unity calls Update every frame. In three named scenes it checks the first four opponent slots.
 * Any queued card without the marker description gets the info of a random choosable card, and
 * then the marker is stamped on it. Awake only keeps the BepInEx logger in a static field.
 */
using UnityEngine;
using BepInEx;
using BepInEx.Logging;
using DiskCardGame;

namespace IGCR
{
    /// <summary>
    /// BepInEx reads this attribute to load the class as a plugin, keyed by the GUID below.
    /// </summary>
    [BepInPlugin(
        PluginGuid, 
        PluginName, 
        PluginVersion)]
    public class Plugin : BaseUnityPlugin
    {
        private const string PluginGuid = "talmerel.inscryption.igcr";
        private const string PluginName = "igcr";
        private const string PluginVersion = "1.0.0";   
        internal static ManualLogSource Log;
        public static bool allcardssummoned = false;
        public Vector3 spawnpoint = new Vector3(-6.5f, 6.0f, 0f);
        public Quaternion angle = new Quaternion(0, 0, 0, 0);
        /// <summary>
        /// A single shared generator supplies the seed for each draw.
        /// </summary>
        private static readonly System.Random random = new System.Random();

        private void Update()
        {
        // The board is only checked while one of these scenes is active, so BoardManager.Instance
        // is not touched in other scenes.
        if (SceneLoader.ActiveSceneName == "Part1_Cabin" || SceneLoader.ActiveSceneName == "Part3_Cabin" || SceneLoader.ActiveSceneName == "GBC_CardBattle")
        {
            // Slots 0 to 3 are indexed directly, so the opponent row must hold at least four slots
            // or the index throws; a slot with nothing queued is skipped.
            if (BoardManager.Instance.GetCardQueuedForSlot(BoardManager.Instance.opponentSlots[0]) != null)
                {
                    // The description acts as a per-card marker, so a card that was already
                    // rewritten is not drawn again on later frames.
                    if (BoardManager.Instance.GetCardQueuedForSlot(BoardManager.Instance.opponentSlots[0]).gameObject.GetComponent<PlayableCard>().Info.description != "randomized")
                    {
                        // Each card gets a seed of its own from random, so cards queued in the same
                        // frame are drawn apart. Only Nature temple cards are drawn.
                        BoardManager.Instance.GetCardQueuedForSlot(BoardManager.Instance.opponentSlots[0]).SetInfo(CardLoader.GetRandomChoosableCard(random.Next(), CardTemple.Nature));
                        
                        // The marker is written after SetInfo because SetInfo swaps in the new
                        // info; a marker set before it would sit on the replaced info, and the
                        // card would be redrawn every frame.
                        BoardManager.Instance.GetCardQueuedForSlot(BoardManager.Instance.opponentSlots[0]).gameObject.GetComponent<PlayableCard>().Info.description = "randomized";
                    }
                }
            if (BoardManager.Instance.GetCardQueuedForSlot(BoardManager.Instance.opponentSlots[1]) != null)
                {
                    if (BoardManager.Instance.GetCardQueuedForSlot(BoardManager.Instance.opponentSlots[1]).gameObject.GetComponent<PlayableCard>().Info.description != "randomized")
                    {
                        BoardManager.Instance.GetCardQueuedForSlot(BoardManager.Instance.opponentSlots[1]).SetInfo(CardLoader.GetRandomChoosableCard(random.Next(), CardTemple.Nature));
                        
                        BoardManager.Instance.GetCardQueuedForSlot(BoardManager.Instance.opponentSlots[1]).gameObject.GetComponent<PlayableCard>().Info.description = "randomized";
                    }
                }
            if (BoardManager.Instance.GetCardQueuedForSlot(BoardManager.Instance.opponentSlots[2]) != null)
                {
                    if (BoardManager.Instance.GetCardQueuedForSlot(BoardManager.Instance.opponentSlots[2]).gameObject.GetComponent<PlayableCard>().Info.description != "randomized")
                    {
                        BoardManager.Instance.GetCardQueuedForSlot(BoardManager.Instance.opponentSlots[2]).SetInfo(CardLoader.GetRandomChoosableCard(random.Next(), CardTemple.Nature));
                        
                        BoardManager.Instance.GetCardQueuedForSlot(BoardManager.Instance.opponentSlots[2]).gameObject.GetComponent<PlayableCard>().Info.description = "randomized";
                    }
                }
            // This fourth slot is the last one handled; a slot past index 3 keeps the game's own
            // queued card.
            if (BoardManager.Instance.GetCardQueuedForSlot(BoardManager.Instance.opponentSlots[3]) != null)
                {
                    if (BoardManager.Instance.GetCardQueuedForSlot(BoardManager.Instance.opponentSlots[3]).gameObject.GetComponent<PlayableCard>().Info.description != "randomized")
                    {
                        BoardManager.Instance.GetCardQueuedForSlot(BoardManager.Instance.opponentSlots[3]).SetInfo(CardLoader.GetRandomChoosableCard(random.Next(), CardTemple.Nature));
                        
                        BoardManager.Instance.GetCardQueuedForSlot(BoardManager.Instance.opponentSlots[3]).gameObject.GetComponent<PlayableCard>().Info.description = "randomized";
                    }
                }
            }
            
        }



        private void Awake()
        {
            // Awake runs before Update, so Log is set before any frame logic runs.
            Log = this.Logger;
        }
    }
}
