// Stand-in for the card game: the active scene, the opponent's queue on the board and a small pool of made-up cards.
using System.Collections.Generic;
using System.Linq;
using UnityEngine;

namespace DiskCardGame
{
    public static class SceneLoader
    {
        public static string ActiveSceneName { get; set; }
    }

    public enum CardTemple
    {
        Nature,
        Tech
    }

    public class CardInfo
    {
        public string name;
        public string description;
        public CardTemple temple;
        public bool choosable;
    }

    public class PlayableCard : MonoBehaviour
    {
        public CardInfo Info { get; private set; }

        public void SetInfo(CardInfo info) => Info = info;
    }

    public class CardSlot
    {
    }

    public class BoardManager
    {
        private readonly Dictionary<CardSlot, PlayableCard> queue = new Dictionary<CardSlot, PlayableCard>();

        public static BoardManager Instance { get; set; } = new BoardManager();

        public List<CardSlot> opponentSlots = Enumerable.Range(0, 4).Select(i => new CardSlot()).ToList();

        public PlayableCard GetCardQueuedForSlot(CardSlot slot) => queue.TryGetValue(slot, out var card) ? card : null;

        /// <summary>Queues a new card with this info for the slot, as the opponent does.</summary>
        public void QueueCardForSlot(CardInfo info, CardSlot slot)
        {
            var card = new GameObject().AddComponent<PlayableCard>();
            card.SetInfo(info);
            queue[slot] = card;
        }
    }

    public static class CardLoader
    {
        private static readonly CardInfo[] pool =
        {
            Card("Fox", CardTemple.Nature, true),
            Card("Hare", CardTemple.Nature, true),
            Card("Owl", CardTemple.Nature, true),
            Card("Boulder", CardTemple.Nature, false),
            Card("Gearbot", CardTemple.Tech, true)
        };

        /// <summary>A copy of one of the pool's choosable cards of the temple, picked with the seed.</summary>
        public static CardInfo GetRandomChoosableCard(int seed, CardTemple temple)
        {
            var choices = pool.Where(card => card.temple == temple && card.choosable).ToList();
            var pick = choices[new System.Random(seed).Next(choices.Count)];
            return Card(pick.name, pick.temple, pick.choosable);
        }

        private static CardInfo Card(string name, CardTemple temple, bool choosable) =>
            new CardInfo { name = name, temple = temple, choosable = choosable };
    }
}
