/*
 * Checks the plug-in against the stub game. Each test sets the active scene, queues placeholder
 * "Rock" cards into chosen opponent slots, loads the plug-in assembly through PluginHost.Load so
 * its Awake runs, then sends "Update" to step frames. In the three battle scenes, queued cards are
 * expected to become choosable Nature cards marked "randomized". Empty slots stay empty, and a
 * marked card is left alone on later frames, while other scenes change nothing.
 */
using System.Linq;
using DiskCardGame;
using IGCR;
using UnityEngine;
using Xunit;

public class PluginTests
{
    private static readonly string[] ChoosableNatureCards = { "Fox", "Hare", "Owl" };
    /// <summary>
    /// xUnit builds a new test class instance for each test, so every test starts with an empty
    /// board in the shared static Instance.
    /// </summary>
    private readonly BoardManager board = BoardManager.Instance = new BoardManager();

    private PlayableCard Queued(int slot) => board.GetCardQueuedForSlot(board.opponentSlots[slot]);

    private GameObject LoadInScene(string scene, params int[] queuedSlots)
    {
        SceneLoader.ActiveSceneName = scene;
        foreach (var slot in queuedSlots)
            board.QueueCardForSlot(new CardInfo { name = "Rock" }, board.opponentSlots[slot]);
        return PluginHost.Load(typeof(Plugin).Assembly);
    }

    [Fact]
    public void LoadingStoresThePluginsOwnLogger()
    {
        PluginHost.Load(typeof(Plugin).Assembly);
        Assert.Equal("igcr", Plugin.Log.SourceName);
    }

    [Theory]
    [InlineData("Part1_Cabin")]
    [InlineData("Part3_Cabin")]
    [InlineData("GBC_CardBattle")]
    public void BattleSwapsQueuedCardsForMarkedChoosableNatureCards(string scene)
    {
        LoadInScene(scene, 0, 1, 3).SendMessage("Update");
        foreach (var slot in new[] { 0, 1, 3 })
        {
            Assert.Contains(Queued(slot).Info.name, ChoosableNatureCards);
            Assert.Equal(CardTemple.Nature, Queued(slot).Info.temple);
            Assert.Equal("randomized", Queued(slot).Info.description);
        }
        Assert.Null(Queued(2));
    }

    [Fact]
    public void CardsQueuedInTheSameFrameAreDrawnApart()
    {
        var host = LoadInScene("GBC_CardBattle");
        var framesAllAlike = 0;
        for (var frame = 0; frame < 10; frame++)
        {
            // A fresh board, queued full, gives four unmarked cards every frame. Ten frames expect
            // about 0.4 all-alike frames by chance, so the bound of five leaves wide room.
            var frameBoard = BoardManager.Instance = new BoardManager();
            foreach (var slot in frameBoard.opponentSlots)
                frameBoard.QueueCardForSlot(new CardInfo { name = "Rock" }, slot);
            host.SendMessage("Update");
            if (frameBoard.opponentSlots.Select(slot => frameBoard.GetCardQueuedForSlot(slot).Info.name).Distinct().Count() == 1)
                framesAllAlike++;
        }
        // Four independent picks from three cards are all alike in one frame of 27.
        Assert.True(framesAllAlike < 5);
    }

    [Fact]
    public void MarkedCardIsNotSwappedAgain()
    {
        var host = LoadInScene("GBC_CardBattle", 2);
        host.SendMessage("Update");
        var swapped = Queued(2).Info;
        host.SendMessage("Update");
        Assert.Contains(swapped.name, ChoosableNatureCards);
        // Same reference: the second Update left the marked card's info untouched, not even
        // redrawn as an equal card.
        Assert.Same(swapped, Queued(2).Info);
    }

    [Fact]
    public void OtherSceneChangesNothing()
    {
        LoadInScene("Part1_Map", 0).SendMessage("Update");
        Assert.Equal("Rock", Queued(0).Info.name);
        Assert.Null(Queued(0).Info.description);
    }
}
