/*
 * Edits a TileItem's table layout at design time. Row and column operations act on the item's
 * elements and its table spans together, so spans keep matching the cells their elements use.
 * OptimizeHeight snapshots the current row lengths and item height, then runs a spline animation
 * toward the optimized values. That animation writes straight into the row length objects and the
 * owning control's item size.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.TableLayout;
using DevExpress.Utils.Drawing.Animation;

namespace DevExpress.Utils.Design {
    public class TileItemTableLayoutEditorControl : TableEditorControlBase {
        /// <summary>
        /// Null when TableOwner is not a TileItem, and every method below dereferences it.
        /// </summary>
        TileItem Item { get { return TableOwner as TileItem; } }

        protected override void MakeElementsColumnOffset(int startColumn, int offset) {
            // ToList fixes the matching set before any index changes. With startColumn 2 and
            // offset 1, elements and spans in columns 2 and 3 move to 3 and 4, and column 1 stays
            // put.
            Item.Elements.Where(x => x.ColumnIndex >= startColumn).ToList().ForEach(x => x.ColumnIndex += offset);
            Item.OptionsTableLayout.Spans.Where(x => x.ColumnIndex >= startColumn).ToList().ForEach(x => x.ColumnIndex += offset);
        }

        protected override void MakeElementsRowOffset(int startRow, int offset) {
            Item.Elements.Where(x => x.RowIndex >= startRow).ToList().ForEach(x => x.RowIndex += offset);
            Item.OptionsTableLayout.Spans.Where(x => x.RowIndex >= startRow).ToList().ForEach(x => x.RowIndex += offset);
        }

        protected override bool CheckColumnsAreEmpty(IEnumerable<int> columns) {
            // Distinct drops repeated indexes, and ToList evaluates the input once rather than on
            // every pass of the loop.
            columns = columns.Distinct().ToList();
            foreach(int column in columns) {
                // Returns false at the first element or span found in any listed column. An empty
                // column list yields true.
                if(Item.Elements.Where(x => x.ColumnIndex == column).Any()) return false;
                if(Item.OptionsTableLayout.Spans.Where(x => x.ColumnIndex == column).Any()) return false;
            }
            return true;
        }
        protected override bool CheckRowsAreEmpty(IEnumerable<int> rows) {
            rows = rows.Distinct().ToList();
            foreach(int row in rows) {
                if(Item.Elements.Where(x => x.RowIndex == row).Any()) return false;
                if(Item.OptionsTableLayout.Spans.Where(x => x.RowIndex == row).Any()) return false;
            }
            return true;
        }

        protected override void ClearColumns(IEnumerable<int> columns) {
            columns = columns.Distinct().ToList();
            // Matches are collected first and removed afterwards, so neither collection is changed
            // while it is being enumerated.
            var elementsToRemove = new List<TileItemElement>();
            var spansToRemove = new List<TableSpan>();
            foreach(TileItemElement element in Item.Elements) {
                if(columns.Contains(element.ColumnIndex)) elementsToRemove.Add(element);
            }
            foreach(var span in Item.OptionsTableLayout.Spans) {
                if(columns.Contains(span.ColumnIndex)) spansToRemove.Add(span);
            }
            // Elements go before spans, and each collection gets a single update block.
            RemoveElements(elementsToRemove);
            RemoveSpans(spansToRemove);
        }
        protected override void ClearRows(IEnumerable<int> rows) {
            rows = rows.Distinct().ToList();
            var elementsToRemove = new List<TileItemElement>();
            var spansToRemove = new List<TableSpan>();
            foreach(TileItemElement element in Item.Elements) {
                if(rows.Contains(element.RowIndex)) elementsToRemove.Add(element);
            }
            foreach(var span in Item.OptionsTableLayout.Spans) {
                if(rows.Contains(span.RowIndex)) spansToRemove.Add(span);
            }
            RemoveElements(elementsToRemove);
            RemoveSpans(spansToRemove);
        }
        void RemoveElements(List<TileItemElement> elementsToRemove) {
            // All removals sit inside one BeginUpdate/EndUpdate pair rather than one per element.
            Item.Elements.BeginUpdate();
            foreach(var element in elementsToRemove) {
                Item.Elements.Remove(element);
            }
            Item.Elements.EndUpdate();
        }
        void RemoveSpans(List<TableSpan> spansToRemove) {
            Item.OptionsTableLayout.Spans.BeginUpdate();
            foreach(var span in spansToRemove) {
                Item.OptionsTableLayout.Spans.Remove(span);
            }
            Item.OptionsTableLayout.Spans.EndUpdate();
        }

        protected override void ResetTable() {
            // Empties elements, rows, columns and spans, leaving a blank table.
            Item.Elements.Clear();
            Item.OptionsTableLayout.Rows.Clear();
            Item.OptionsTableLayout.Columns.Clear();
            Item.OptionsTableLayout.Spans.Clear();
        }

        protected override void OptimizeHeight() {
            var settings = Item.ItemInfo.GetOptimizedTableSettings();
            // No optimized settings means nothing to animate.
            if(settings == null) return;

            var start = new TileItemOptimizedTableSettings();
            // The start state is the item's current bounds height plus each row's current length
            // value, keyed by that row's length object.
            start.ItemHeight = Item.ItemInfo.Bounds.Height;
            foreach(var row in Item.OptionsTableLayout.Rows) {
                start.RowHeightValues.Add(row.Length, row.Length.Value);
            }

            var viewInfo = Item.ItemInfo.ControlInfo;
            // Animation length is 500 ms.
            TileBestHeightAnimationInfo animator = new TileBestHeightAnimationInfo(viewInfo, 500, start, settings);
            XtraAnimator.Current.AddAnimation(animator);
        }

        class TileBestHeightAnimationInfo : DevExpress.Utils.Drawing.Animation.BaseAnimationInfo {
            /// <summary>
            /// One helper per row, keyed by the same TableDefinitionLength objects that SetPosition
            /// writes into.
            /// </summary>
            Dictionary<TableDefinitionLength, SplineAnimationHelper> RowHeightSplineHelpers = new Dictionary<TableDefinitionLength, SplineAnimationHelper>();

            public TileBestHeightAnimationInfo(TileControlViewInfo viewInfo, int milliseconds, TileItemOptimizedTableSettings start, TileItemOptimizedTableSettings end)
                : base(viewInfo.Owner.AnimationHost, viewInfo, 10000 * milliseconds / 100, 100) {
                Start = start;
                End = end;
                ViewInfo = viewInfo;

                foreach(var item in Start.RowHeightValues) {
                    var helper = new SplineAnimationHelper();
                    // Every row key in the start settings must also exist in the end settings.
                    // Otherwise the dictionary lookup throws.
                    helper.Init(item.Value, End.RowHeightValues[item.Key], 1);
                    RowHeightSplineHelpers.Add(item.Key, helper);
                }
                ItemHeightSplineHelper = new SplineAnimationHelper();
                ItemHeightSplineHelper.Init(Start.ItemHeight, End.ItemHeight, 1);
            }
            public TileControlViewInfo ViewInfo { get; private set; }
            public TileItemOptimizedTableSettings Start { get; private set; }
            public TileItemOptimizedTableSettings End { get; private set; }

            protected SplineAnimationHelper ItemHeightSplineHelper { get; private set; }

            public override void FrameStep() {
                // The float cast avoids integer division. Frame 25 of 100 gives 0.25.
                Double progress = (float)CurrentFrame / FrameCount;
                // The final frame applies the exact end values, not spline output, so the last
                // step lands precisely on the optimized heights.
                if(IsFinalFrame) {
                    SetPosition(End);
                    return;
                }

                var current = new TileItemOptimizedTableSettings();
                // The interpolated item height is truncated to an int.
                current.ItemHeight = (int)ItemHeightSplineHelper.CalcSpline(progress);
                foreach(var item in RowHeightSplineHelpers) {
                    current.RowHeightValues.Add(item.Key, item.Value.CalcSpline(progress));
                }
                SetPosition(current);
            }

            /// <summary>
            /// Assigns each row length directly and sets ItemSize on the owning control's
            /// Properties, which covers the whole control rather than just this item. It then calls
            /// OnPropertiesChanged so the new sizes are used.
            /// </summary>
            protected virtual void SetPosition(TileItemOptimizedTableSettings settings) {
                foreach(var item in settings.RowHeightValues) {
                    item.Key.Value = item.Value;
                }
                ViewInfo.Owner.Properties.ItemSize = settings.ItemHeight;
                ViewInfo.Owner.OnPropertiesChanged();
            }
        }
    }
}
