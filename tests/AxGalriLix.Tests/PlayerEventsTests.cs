/*
 * Checks that the AxLANTAVELPlayerActiveX wrapper passes on the events of the control it hosts,
 * with the wrapper as sender. It also checks that event arguments a handler changes go back to the
 * control. Each test creates the wrapper in a using block and takes the hosted control from
 * GetOcx. It drives that control directly with Merge and Play and records what the handlers
 * receive. The last test subscribes on the control's own event interface instead of the wrapper,
 * and checks that removing or re-adding a handler takes effect on the next call.
 */
using System.Collections.Generic;
using System.IO;
using GalriLix;
using LANTAVELPlayer;
using Xunit;

namespace AxGalriLix.Tests
{
    public class PlayerEventsTests
    {
        [Fact]
        public void MergeAndPlayReachTheWrapperWithItAsSender()
        {
            using (var player = new AxLANTAVELPlayerActiveX())
            {
                var seen = new List<string>();
                var senders = new List<object>();
                player.BeginLoadModel += (sender, e) => { senders.Add(sender); seen.Add("BeginLoadModel"); };
                // strSelection is expected to be the merged file's name without its extension: a
                // temp file "tmp1A2B.tmp" gives the entry "EndLoadModel tmp1A2B".
                player.EndLoadModel += (sender, e) => { senders.Add(sender); seen.Add("EndLoadModel " + e.strSelection); };
                player.ReadyStateChange += (sender, e) => { senders.Add(sender); seen.Add("ReadyStateChange"); };
                player.PlayBegin += (sender, e) => { senders.Add(sender); seen.Add("PlayBegin"); };
                player.PlayEnd += (sender, e) => { senders.Add(sender); seen.Add("PlayEnd"); };
                // The calls go to the control itself, not to the wrapper, so the events can only
                // reach these handlers by coming back through the wrapper.
                var ocx = (_DLANTAVELPlayerActiveX)player.GetOcx();
                // GetTempFileName creates an empty file, so Merge is given a path that exists.
                string file = Path.GetTempFileName();

                ocx.Merge(file);
                ocx.Play();

                Assert.Equal(new[] { "BeginLoadModel", "EndLoadModel " + Path.GetFileNameWithoutExtension(file), "ReadyStateChange", "PlayBegin", "PlayEnd" }, seen);
                // Passes only if every recorded sender is the wrapper object itself rather than
                // the control that raised the event.
                Assert.All(senders, sender => Assert.Same(player, sender));
                File.Delete(file);
            }
        }

        /// <summary>
        /// An error for a missing file reaches the wrapper's Error event, and the description a
        /// handler writes becomes the control's displayed text. Setting cancelDisplay leaves
        /// nothing displayed.
        /// </summary>
        [Fact]
        public void ErrorHandlersChangesReachTheControl()
        {
            using (var player = new AxLANTAVELPlayerActiveX())
            {
                // PlayerControl is the concrete type behind GetOcx here; it is cast to so that
                // DisplayedError can be read.
                var control = (PlayerControl)player.GetOcx();
                object errorSender = null;
                string description = null;
                // The handler records the original description and then overwrites it; the new
                // text must travel back to the control.
                player.Error += (sender, e) => { errorSender = sender; description = e.description; e.description = "No model"; };
                int plays = 0;
                player.PlayBegin += (sender, e) => plays++;

                control.Merge("missing.model");
                control.Play();

                Assert.Same(player, errorSender);
                Assert.Equal("File not found: missing.model", description);
                Assert.Equal("No model", control.DisplayedError);
                Assert.Equal(0, plays);

                // Both handlers now run on the next error: the first still rewrites the text, but
                // the second sets cancelDisplay, so DisplayedError ends up null.
                player.Error += (sender, e) => e.cancelDisplay = true;
                control.Merge("missing.model");
                Assert.Null(control.DisplayedError);
            }
        }

        [Fact]
        public void HandlersOnTheControlsEventsComeAndGo()
        {
            using (var player = new AxLANTAVELPlayerActiveX())
            {
                var control = (PlayerControl)player.GetOcx();
                // The control itself implements the event interface, so these handlers attach
                // without the wrapper in between.
                var events = (_DLANTAVELPlayerActiveXEvents_Event)control;
                int loads = 0;
                var errors = new List<string>();
                GalriLix._DLANTAVELPlayerActiveXEvents_BeginLoadModelEventHandler onLoad = () => loads++;
                // text and cancelDisplay are ref parameters, which is how a handler's changes
                // reach the control.
                GalriLix._DLANTAVELPlayerActiveXEvents_ErrorEventHandler onError = (short number, ref string text, int scode, string source, string helpFile, int helpContext, ref bool cancelDisplay) =>
                {
                    errors.Add(text);
                    text = "Changed";
                };
                string file = Path.GetTempFileName();
                events.BeginLoadModel += onLoad;
                events.Error += onError;

                control.Merge(file);
                // The existing file raises BeginLoadModel once, and the missing one raises only
                // Error, so loads is 1 and errors holds one text.
                control.Merge("missing.model");
                Assert.Equal(1, loads);
                Assert.Equal(new[] { "File not found: missing.model" }, errors);
                Assert.Equal("Changed", control.DisplayedError);

                // With onLoad removed, a further good Merge leaves loads at 1, while the
                // still-attached onError brings errors to 2.
                events.BeginLoadModel -= onLoad;
                control.Merge(file);
                control.Merge("missing.model");
                Assert.Equal(1, loads);
                Assert.Equal(2, errors.Count);

                // With no Error handler attached, the control shows its own unchanged message.
                events.Error -= onError;
                control.Merge("missing.model");
                Assert.Equal(2, errors.Count);
                Assert.Equal("File not found: missing.model", control.DisplayedError);

                // A handler that was removed can be attached again: the next good Merge brings
                // loads to 2.
                events.BeginLoadModel += onLoad;
                control.Merge(file);
                Assert.Equal(2, loads);
                File.Delete(file);
            }
        }
    }
}
