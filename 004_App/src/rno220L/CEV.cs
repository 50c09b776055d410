/*
 * Computes the median of a list of CFF values, ordered by their sV comparison in the shared
 * context. M uses a quickselect (Select) that partitions around a pivot from PivotMedian.
 * PivotMedian takes the median of each group of nine and then the median of those medians through
 * MedianOfValues, so Select and PivotMedian recurse into each other. For an even count, both
 * middle elements are combined through CFY.C and the result is passed with 2 to CFY.J. IB exposes
 * the same sV comparison to Array.Sort.
 */
namespace rno220L {
    using EvdeFen.Sql;
    using System;
    using System.Collections.Generic;

    internal class CEV {
        private CEV.IB comparer;
        private CEw context;
        public CEV(CEw context) {
            comparer = new CEV.IB(context);
            this.context = context;
        }
        /// <summary>
        /// Sorts the array from values.f and takes the middle. With 5 values it returns sorted[2]
        /// alone; with 4 values it combines sorted[1] and sorted[2].
        /// </summary>
        private CFF SortedMedian(YaZ<CFF> values) {
            int count = values.gm();
            CFF[] sorted = values.f(typeof(CFF));
            Array.Sort(sorted, comparer);
            CFF upper = sorted[count / 2];
            CFF lower;
            CFF result;
            if (count % 2 == 1) {
                result = upper;
                return result;
            }
            lower = sorted[count / 2 - 1];
            CFF sum = CFY.C(lower, upper, context);
            upper = CFY.J(sum, 2L);
            result = upper;
            return result;
        }
        private CFF PivotMedian(YaZ<CFF> values) {
            int count = values.gm();
            CFF median;
            YaZ<YaZ<CFF>> groups;
            YaZ<CFF> groupMedians;
            CFF result;
            // Lists shorter than groupSize (9) are sorted directly, and this ends the recursion
            // through MedianOfValues.
            if (count < groupSize) {
                median = SortedMedian(values);
                result = median;
                return result;
            }
            // For 20 values this gives groups of 9, 9 and 2, so three group medians feed
            // MedianOfValues.
            groups = SplitIntoGroups(values, groupSize);
            groupMedians = new YaZ<CFF>();
            using (CBS<YaZ<CFF>> enumerator = groups.i()) {
                while (enumerator.MoveNext()) {
                    YaZ<CFF> group = enumerator.get_Current();
                    groupMedians.Add(SortedMedian(group));
                }
            }
            result = MedianOfValues(groupMedians);
            return result;
        }
        private YaZ<YaZ<CFF>> SplitIntoGroups(YaZ<CFF> values, int size) {
            YaZ<YaZ<CFF>> groups = new YaZ<YaZ<CFF>>();
            // The last group holds whatever is left, so it can be shorter than size.
            for (int start = 0; start < values.gm(); start = start + size) {
                YaZ<CFF> group = new YaZ<CFF>();
                for (int offset = 0; offset < size; ++offset) {
                    int index = start + offset;
                    if (!(index >= values.gm())) {
                        group.Add(values.jh(index));
                        continue;
                    }
                    break;
                }
                groups.Add(group);
            }
            YaZ<YaZ<CFF>> result = groups;
            return result;
        }
        /// <summary>
        /// Returns the value at a zero-based position in sorted order. Items with a negative sV
        /// against the pivot go to smaller, positive to larger and zero to equal. With 3 smaller
        /// and 2 equal, position 3 or 4 returns an equal value, and position 5 recurses into larger
        /// at position 0.
        /// </summary>
        private CFF Select(YaZ<CFF> values, int position) {
            if (values.gm() == 1) {
                CFF single = values.jh(0);
                return single;
            }
            CFF pivot = PivotMedian(values);
            YaZ<CFF> smaller = new YaZ<CFF>();
            YaZ<CFF> larger = new YaZ<CFF>();
            YaZ<CFF> equal = new YaZ<CFF>();
            using (CBS<CFF> enumerator = values.i()) {
                while (enumerator.MoveNext()) {
                    CFF item = enumerator.get_Current();
                    int order = item.sV(pivot, context);
                    if (!(order >= 0)) {
                        smaller.Add(item);
                    } else if (!(order <= 0)) {
                        larger.Add(item);
                    } else {
                        equal.Add(item);
                    }
                }
            }
            int smallerCount = smaller.gm();
            if (!(position >= smallerCount)) {
                CFF fromSmaller = Select(smaller, position);
                return fromSmaller;
            }
            int equalCount = equal.gm();
            if (!(position >= smallerCount + equalCount)) {
                // Every entry in equal compares as zero against the pivot, so the first one serves
                // for any position in this range.
                CFF fromEqual = equal.jh(0);
                return fromEqual;
            }
            CFF fromLarger = Select(larger, position - smallerCount - equalCount);
            return fromLarger;
        }
        private CFF Normalize(CFF value, int dataType) {
            // dataType 7 gets a decimal zero and any other value a double zero, and CFY.C then
            // combines that zero with value.
            CFC zero = new CFC(dataType == 7 ? (object)(decimal)0 : (object)(double)0);
            CFF result = CFY.C(zero, value, context);
            return result;
        }
        private CFF MedianOfValues(YaZ<CFF> values) {
            int count = values.gm();
            CFF upper = this.Select(values, count / 2);
            if (count % 2 == 1) {
                return upper;
            }
            CFF lower = Select(values, count / 2 - 1);
            CFF sum = CFY.C(lower, upper, context);
            CFF median = CFY.J(sum, 2L);
            return median;
        }
        /// <summary>
        /// Unlike MedianOfValues, M passes each middle value, and the combined result, through
        /// Normalize with dataType.
        /// </summary>
        public CFF M(YaZ<CFF> values, int dataType) {
            int count = values.gm();
            CFF upper = this.Select(values, count / 2);
            upper = Normalize(upper, dataType);
            CFF result;
            if (count % 2 == 1) {
                result = upper;
                return result;
            }
            CFF lower = Select(values, count / 2 - 1);
            lower = Normalize(lower, dataType);
            CFF median = CFY.C(lower, upper, context);
            median = CFY.J(median, 2L);
            median = Normalize(median, dataType);
            result = median;
            return result;
        }
        private static int groupSize = 9;
        public sealed class IB: System.Collections.Generic.IComparer<CFF> {
            private CEw context;
            public IB(CEw context) {
                this.context = context;
            }
            public int Compare(CFF left, CFF right) {
                int result = left.sV(right, context);
                return result;
            }
        }
    }
}
