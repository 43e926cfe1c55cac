/*
 * Keeps an ordered list of menu elements and, in Show, turns each item into a new entry added to a
 * collection read from one object, while each separator instead passes a fixed string to that same
 * collection. Items whose number reads as zero are first given a fresh number, counted on from the
 * largest number already present. Elements can also render themselves into a StringBuilder through
 * WriteScript, passing needsSpace by reference so each item tells the next whether to write a
 * leading piece; the base and separator versions write nothing.
 */
using System.Collections.Generic;
using System.Text;
using BaseLibNet2020;

namespace TeltaZo
{
    public class ContextMenu
    {
        /// <summary>
        /// Show walks this front to back, so entries are added in list order; items and separators
        /// may be mixed freely.
        /// </summary>
        public List<ContextMenuElement> Items = new List<ContextMenuElement>();

        public ContextMenu()
        {
        }

        public void Show()
        {
            var xm = CommandStream.NavigateCondition();
            // Starts from a fixed seed; the first pass raises it, so afterwards id is the largest
            // of the seed and every number DriveFactory reads from an item.
            int id = QueueInfo.NavigateCondition(9120);
            foreach (var ce in Items)
                if (ce is ContextMenuItem) {
                    ContextMenuItem cmi = (ContextMenuItem)ce;
                    if (id < DriveFactory.NavigateCondition(cmi)) id = DriveFactory.NavigateCondition(cmi);
                }

            foreach (var ce in Items)
            {
                if (ce is ContextMenuItem)
                {
                    ContextMenuItem cmi = (ContextMenuItem)ce;
                    // Example: items numbered 5, 0, 0 with a seed below 5 leave id at 5; the two
                    // zero items then get 5 plus one step and 5 plus two steps, because id is
                    // increased before each assignment. Nonzero numbers are kept, duplicates
                    // included.
                    if (DriveFactory.NavigateCondition(cmi) == 0)
                        Icon.NavigateCondition(cmi, id += QueueInfo.NavigateCondition(9124));
                    // Copies two values from the item onto a new entry, the StreamTree value and
                    // the possibly just assigned number, then adds the entry to the collection
                    // TemplateSettings reads from xm.
                    var mi = PageTable.NavigateCondition();
                    ViewContext.NavigateCondition(mi, StreamTree.NavigateCondition(cmi));
                    ReferenceLayout.NavigateCondition(mi, DriveFactory.NavigateCondition(cmi));
                    SelectionSerializer.NavigateCondition(TemplateSettings.NavigateCondition(xm), mi);
                }
                else if (ce is ContextMenuSeparator)
                {
                    // Separators carry no data, so only a fixed string goes with the collection.
                    var mi = DiskSettings.NavigateCondition(TemplateSettings.NavigateCondition(xm), PartitionType.NavigateCondition(1320));
                }
            }
        }
        /// <summary>
        /// The constructor sets a flag through PcitureHelper from a fixed constant; WriteScript is
        /// empty here, so an element that doesn't override it adds no script.
        /// </summary>
        public abstract class ContextMenuElement
        {
            bool visible;

            public ContextMenuElement()
            {
                PcitureHelper.NavigateCondition(this, QueueInfo.NavigateCondition(13724) != 0);
            }
            public bool Visible
            {
                get => visible;
                set => visible = value;
            }
            /// <summary>
            /// Il codice di scripting a ridosso degli script del client. Il parametro in riferimento <paramref name="needsSpace"/> serve valorizzare un booleano che indica se serve uno spazio inziale o meno.
            /// </summary>
            /// <param name="sb"></param>
            /// <param name="needsSpace"></param>
            internal virtual void WriteScript(StringBuilder sb, ref bool needsSpace)
            {

            }
        }
        public class ContextMenuItem : ContextMenuElement
        {
            int itemId;
            string text;
            bool enabled;
            string onClientClick;

            /// <summary>
            /// Both constructors run this one first, which sets a flag through OutlineSet before
            /// any text or script is stored.
            /// </summary>
            public ContextMenuItem()
            {
                OutlineSet.NavigateCondition(this, QueueInfo.NavigateCondition(13784) != 0);
            }
            /// <summary>
            /// </summary>
            /// <param name="Text">Il testo da esporre</param>
            /// <param name="OnClientClick">Lo script di clientside</param>
            public ContextMenuItem(string Text, string OnClientClick) : this()
            {
                PcitureSite.NavigateCondition(this, Text);
                MenuItemConverter.NavigateCondition(this, OnClientClick);
            }

            public int ItemId
            {
                get => itemId;
                set => itemId = value;
            }
            public string Text
            {
                get => text;
                set => text = value;
            }
            public bool Enabled
            {
                get => enabled;
                set => enabled = value;
            }
            public string OnClientClick
            {
                get => onClientClick;
                set => onClientClick = value;
            }



            internal override void WriteScript(StringBuilder sb, ref bool needsSpace)
            {
                // opt is a fixed flag when ReferenceDictionary reports false; otherwise it is true
                // only when AddinHelper's result for IconInfo's value equals another fixed flag. A
                // true opt leaves one slot empty.
                bool opt = !ReferenceDictionary.NavigateCondition(this) ? QueueInfo.NavigateCondition(13732) != 0 : AddinHelper.NavigateCondition(IconInfo.NavigateCondition(this)) == (QueueInfo.NavigateCondition(13728) != 0);
                // Empty when AddinHelper reports true for IconInfo's value; otherwise MemoryInfo's
                // reading of that value sits between two fixed strings.
                string anchor = AddinHelper.NavigateCondition(IconInfo.NavigateCondition(this)) == true ? string.Empty : MenuItemStack.NavigateCondition(PartitionType.NavigateCondition(17806), MemoryInfo.NavigateCondition(IconInfo.NavigateCondition(this)), PartitionType.NavigateCondition(1556));
                // Pieces go into a fixed-size array filled slot by slot and joined afterwards, so
                // every index written below must fit the size read here.
                string[] parts = ControlSerializer.NavigateCondition(QueueInfo.NavigateCondition(13736));
                parts[QueueInfo.NavigateCondition(13740)] = PartitionType.NavigateCondition(17839);
                // The leading piece appears only when the previous writer left needsSpace set.
                parts[QueueInfo.NavigateCondition(13744)] = needsSpace ? PartitionType.NavigateCondition(17862) : string.Empty;
                parts[QueueInfo.NavigateCondition(13748)] = opt ? "" : PartitionType.NavigateCondition(17883);
                parts[QueueInfo.NavigateCondition(13752)] = PartitionType.NavigateCondition(17902);
                // Held in a local because ServerDictionary takes it by ref, and a call result
                // can't be passed that way.
                int id = DriveFactory.NavigateTemplate(this);
                parts[QueueInfo.NavigateCondition(13756)] = ServerDictionary.NavigateCondition(ref id);
                parts[QueueInfo.NavigateCondition(13760)] = PartitionType.NavigateCondition(17929);
                parts[QueueInfo.NavigateCondition(13764)] = anchor;
                parts[QueueInfo.NavigateCondition(13768)] = PartitionType.NavigateCondition(1304);
                parts[QueueInfo.NavigateCondition(13772)] = StreamTree.NavigateTemplate(this);
                parts[QueueInfo.NavigateCondition(13776)] = PartitionType.NavigateCondition(17982);
                TemplateOptions.NavigateCondition(sb, AspectTree.NavigateCondition(parts));
                // Sets the flag the next element's call will see; only the first writer in a chain
                // sees the caller's value.
                needsSpace = QueueInfo.NavigateCondition(13780) != 0;
            }
        }
        public class ContextMenuSeparator : ContextMenuElement
        {

        }
    }
}
