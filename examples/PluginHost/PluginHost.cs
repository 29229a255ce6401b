// The host's part: sets the scene, queues the opponent's cards, loads the plug-in as the loader does and runs three frames.
// dotnet run --project examples/PluginHost -- SCENE CARD0 CARD1 CARD2 CARD3   (a card name, or - for an empty slot)
using System;
using System.Reflection;
using BepInEx;
using DiskCardGame;
using UnityEngine;

public static class PluginHost
{
    public static void Main(string[] args)
    {
        SceneLoader.ActiveSceneName = args[0];
        var board = BoardManager.Instance;
        for (int i = 0; i < 4; i++)
            if (args[i + 1] != "-")
                board.QueueCardForSlot(new CardInfo { name = args[i + 1] }, board.opponentSlots[i]);

        var host = Load(typeof(IGCR.Plugin).Assembly);
        for (int frame = 0; frame < 3; frame++)
            host.SendMessage("Update");

        for (int i = 0; i < 4; i++)
        {
            var card = board.GetCardQueuedForSlot(board.opponentSlots[i]);
            Console.WriteLine(card == null ? $"slot {i}: empty" : $"slot {i}: {args[i + 1]} -> {card.Info.name} ({card.Info.description})");
        }
    }

    /// <summary>Adds every [BepInPlugin] class of the assembly as a component, so its Awake runs.</summary>
    public static GameObject Load(Assembly assembly)
    {
        var host = new GameObject();
        foreach (var type in assembly.GetTypes())
        {
            var plugin = type.GetCustomAttribute<BepInPlugin>();
            if (plugin == null)
                continue;
            Console.WriteLine($"Loading [{plugin.Name} {plugin.Version}]");
            host.AddComponent(type);
        }
        return host;
    }
}
