/*
 * Typed request fields that take text in through AddItem, keep a typed or normalized value, and
 * write it back out as an XML element through RenderText and BuildText. Each scalar field checks
 * its own input and raises QbStatusException with a numeric status when the text is bad: dates,
 * integers, enumerations, durations, currency, floats, booleans and list references.
 * CompositeField keeps an ordered Children array and hands each element of a parsed XML fragment
 * to the child with the same name. It builds its own XML by asking each child for its apply type
 * under the current RequestType. AddModAggregate and its blocks add Add/Mod tag naming and reuse
 * cached text, and the two collections hold lists of such blocks that are built from text or
 * resized by count. HasItems on each field decides whether the field counts as present, which
 * drives both leaving it out and raising required-field errors.
 */
using System;

namespace QuickBooksInterop
{
    /// <summary>
    /// Accepts YYYY-MM-DD as given, and rewrites month-first input that uses '/' or an early '-'
    /// into that form before checking its layout.
    /// </summary>
    internal sealed class DateField : StringField
    {

        internal DateField()
        {
            this.DefaultValue = "";
        }

        internal DateField(object owner, string defaultValue, string xmlName, string propertyName, int position, int mode, int requirement) : base(owner, defaultValue, xmlName, propertyName, position, mode, requirement)
        {
            base.MaxLength2 = 0;
        }

        /// <summary>
        /// Reorders month-separator-day-separator-year text into year-month-day. A one-digit month
        /// or day gets a leading 0, and a two-digit year gets the prefix 20. Worked example:
        /// "3/5/24" gives first 1 and second 3, so month "03", day "05" and year "2024", and the
        /// result is "2024-03-05". The caller passes only a separator it has found, so first is
        /// never -1 here.
        /// </summary>
        private string ConvertDate(string text, char separator)
        {
            string result = "";
            string year = "";
            string month = "";
            string day = "";
            int first = text.IndexOf(separator);
            int second = text.IndexOf(separator, first + 1);

            // With a single separator there is no year part, so the text comes back unchanged and
            // SetValue's layout check decides about it.
            if (second == -1)
                return text;

            // A separator at index 1 means a one-digit month, so "3/..." becomes month "03".
            if (first == 1)
                month = "0";

            month += StringUtil.Substring(text, 0, first);

            // Separators exactly two apart enclose a single-digit day, which gets a leading 0.
            if (second - first == 2)
                day = "0";

            day += StringUtil.Substring(text, first + 1, second);

            // Exactly two characters after the second separator mean a two-digit year, so "24"
            // becomes "2024"; a four-digit year is kept as written.
            if (text.Length - second == 3)
                year = "20";

            year += StringUtil.SubstringFrom(text, second + 1);
            result = year + "-" + month + "-" + day;
            return result;
        }

        /// <summary>
        /// Picks the conversion. Any '/' means slash form, and a '-' at index 0 to 2 means
        /// month-first dash form such as "3-5-24". Canonical "2024-03-05" has its first '-' at
        /// index 4, so it passes through unchanged.
        /// </summary>
        private string NormalizeDate(string text)
        {
            if (!(text.IndexOf('/') == -1))
                return this.ConvertDate(text, '/');

            else if (text.IndexOf('-') < 3 && text.IndexOf('-') > -1)
                return this.ConvertDate(text, '-');

            else
                return text;
        }

        /// <summary>
        /// Validates and stores a date. Null is rejected with status 103. A value equal to
        /// DefaultValue is stored without trimming or checking, so assigning the default clears the
        /// field.
        /// </summary>
        internal override void SetValue(string value)
        {
            if (value == null)
                throw new QbStatusException(103, "Bad date format. Dates may be YYYY-MM-DD.");

            if (!value.Equals(this.DefaultValue))
            {
                // Trimming comes before normalization so that surrounding spaces cannot shift the
                // separator positions ConvertDate counts on.
                value = value.Trim();
                value = this.NormalizeDate(value);
                bool valid = true;

                // Only the character layout is tested: four digits, '-', two digits, '-', two
                // digits. For example "3-5-24" reaches this check as "2024-03-05" and passes.
                if (!(value.Length == 10))
                    valid = false;

                else
                {

                    for (int i = 0; i < 4; i++)
                        if (value[i] < '0' || value[i] > '9')
                            valid = false;

                    for (int i = 5; i < 7; i++)
                        if (value[i] < '0' || value[i] > '9')
                            valid = false;

                    for (int i = 8; i < 10; i++)
                        if (value[i] < '0' || value[i] > '9')
                            valid = false;

                    if (value[4] != '-')
                        valid = false;

                    if (value[7] != '-')
                        valid = false;
                }

                // The message shows the normalized value rather than the text the caller passed.
                if (!valid)
                    throw new QbStatusException(103, "Bad date format " + value + ". Dates may be YYYY-MM-DD.");
            }

            // For input like "3/5/2024" the normalized "2024-03-05" is what gets stored.
            this.Value = value;
        }

    }

    /// <summary>
    /// Integer field that counts as present only when CurrentValue differs from DefaultValue, even
    /// if the default was assigned on purpose.
    /// </summary>
    internal class IntegerField : QbField
    {

        protected internal int CurrentValue;
        protected internal int DefaultValue;

        internal IntegerField()
        {
        }

        internal IntegerField(object owner, int defaultValue, string xmlName, string propertyName, int position, int mode, int requirement) : base(owner, xmlName, propertyName, position, mode, requirement)
        {
            this.CurrentValue = defaultValue;
            this.DefaultValue = defaultValue;
        }

        internal void SetCurrentValue(int value)
        {
            this.CurrentValue = value;
        }

        /// <summary>
        /// Setter for callers: it marks the field as assigned and then stores the value, whereas
        /// AddItem only stores parsed text. EnumeratedIntegerField overrides this with a range
        /// check.
        /// </summary>
        internal virtual void AssignInt(int value)
        {
            this.SetAssignEvenIfUsed(true);
            this.SetCurrentValue(value);
        }

        /// <summary>
        /// Parses incoming text. Empty text is ignored, so the current value is kept rather than
        /// reset.
        /// </summary>
        internal override void AddItem(string text)
        {

            if (text.Equals(""))
                return;

            int parsed;

            try
            {
                // Surrounding white space is trimmed. A non-numeric string raises status 105. A
                // number too large for int raises OverflowException, which this catch block does
                // not handle.
                parsed = int.Parse(text.Trim());
            }

            catch (System.FormatException)
            {
                parsed = 0;
                throw new QbStatusException(105, "Failure to parse integer " + text);
            }

            CurrentValue = parsed;
        }

        internal override string RenderText()
        {
            return CurrentValue.ToString() + "";
        }

        internal int GetCurrentValue()
        {
            return CurrentValue;
        }

        /// <summary>
        /// With a default of 0, a value of 0 is reported as no items and 5 is reported as present.
        /// </summary>
        internal override bool HasItems()
        {
            return !(CurrentValue == this.DefaultValue);
        }

        /// <summary>
        /// Writes the number inside the field's element, for example &lt;Count&gt;5&lt;/Count&gt;
        /// for an XML name of Count.
        /// </summary>
        internal override string BuildText()
        {
            return "<" + this.GetXmlName() + ">" + CurrentValue.ToString() + "</" + this.GetXmlName() + ">";
        }

    }

    /// <summary>
    /// Integer field whose value is an index into EnumNames. Text is read either as a name or as a
    /// number, and the value is rendered as the name.
    /// </summary>
    internal sealed class EnumeratedIntegerField : IntegerField
    {

        internal string[] EnumNames;
        internal int MaxIndex;
        internal bool Included;

        /// <summary>
        /// Slot 0 holds the empty name, so index 0 renders as empty text. The other maxIndex slots
        /// stay null until SetEnumName fills them.
        /// </summary>
        internal EnumeratedIntegerField(object owner, int defaultValue, string xmlName, string propertyName, int position, int mode, int requirement, int maxIndex) : base(owner, defaultValue, xmlName, propertyName, position, mode, requirement)
        {
            this.EnumNames = new string[maxIndex + 1];
            this.EnumNames[0] = "";
            MaxIndex = maxIndex;
            Included = true;
        }

        internal void SetEnumName(string name, int index)
        {
            this.EnumNames[index] = name;
        }

        /// <summary>
        /// An out-of-range value comes back as an error string instead of raising an exception.
        /// </summary>
        internal override string RenderText()
        {

            if (CurrentValue < 0 || CurrentValue > MaxIndex)
                return "Internal error! Malformed enumerated field!";

            else
                return this.EnumNames[CurrentValue];
        }

        /// <summary>
        /// Indexes outside 0..MaxIndex are rejected with status 104 before the field is marked
        /// assigned, so a rejected call leaves both the value and the flag untouched.
        /// </summary>
        internal override void AssignInt(int value)
        {

            if (value < 0 || value > MaxIndex)
                throw new QbStatusException(104, "Illegal value " + value.ToString() + " for enumerated field " + this.GetXmlName());

            this.SetAssignEvenIfUsed(true);
            this.SetCurrentValue(value);
        }

        /// <summary>
        /// Names are matched first, by exact case-sensitive comparison, and the text is read as a
        /// number only when no name matches. Each slot up to MaxIndex is compared in turn, so
        /// SetEnumName must have filled every slot before this runs.
        /// </summary>
        internal override void AddItem(string text)
        {

            if (text.Equals(""))
                return;

            bool found = false;

            for (int i = 0; i < MaxIndex + 1; i++)
                if (this.EnumNames[i].Equals(text))
                {
                    found = true;
                    this.CurrentValue = i;
                    break;
                }

            if (!found)
            {

                try
                {
                    // A numeric string such as "2" selects index 2 directly. An unknown
                    // non-numeric name resets the value to 0 and raises status 104.
                    this.CurrentValue = int.Parse(text.Trim());
                }

                catch (System.FormatException)
                {
                    this.CurrentValue = 0;
                    throw new QbStatusException(104, "Unrecognized value " + text + " in enumerated field " + this.GetXmlName());
                }
            }

            // The range check covers both paths, so a number like "9" with MaxIndex 3 raises
            // status 104.
            if (this.CurrentValue < 0 || this.CurrentValue > this.MaxIndex)
                throw new QbStatusException(104, "Illegal value " + text + " for enumerated field " + this.GetXmlName());

        }

        /// <summary>
        /// Writes nothing only when Included is off and the rendered name is empty. Included starts
        /// on, so index 0 normally still writes an empty element.
        /// </summary>
        internal override string BuildText()
        {
            if (!this.IsIncluded() && this.RenderText().Length == 0)
            {
                return "";

            }

            return "<" + this.GetXmlName() + ">" + this.RenderText() + "</" + this.GetXmlName() + ">";
        }

        public bool IsIncluded()
        {
            return Included;
        }

        public void SetIncluded(bool included)
        {
            Included = included;
        }

    }

    /// <summary>
    /// Keeps a duration as whole minutes in CurrentValue. It reads plain integers, ISO-8601 style
    /// "PT#H#M", colon form "h:mm" and decimal hours. IsTimeFormatted records that a time form was
    /// read, and HasItems depends on that flag alone.
    /// </summary>
    internal sealed class DurationField : IntegerField
    {

        internal bool IsTimeFormatted = false;

        internal DurationField()
        {
        }

        internal DurationField(object owner, int defaultValue, string xmlName, string propertyName, int position, int mode, int requirement) : base(owner, defaultValue, xmlName, propertyName, position, mode, requirement)
        {
            this.IsTimeFormatted = false;
        }

        internal override void AddItem(string text)
        {

            // Empty text clears both the minutes and the time flag, which makes the field report
            // no items.
            if (text.Equals(""))
            {
                this.IsTimeFormatted = false;
                this.CurrentValue = 0;

            }

            else
            {
                bool parsed = true;

                // A plain integer is taken as minutes and written straight into the base field;
                // int.TryParse sets it to 0 when it fails. On success the time flag is left as it
                // was.
                parsed = int.TryParse(text, out base.CurrentValue);
                if (!parsed)
                {

                    try
                    {
                        text = text.Trim();
                        int hours = 0;
                        int minutes = 0;
                        // The leading '-' supplies the sign, and the hour and minute numbers after
                        // T are parsed without it.
                        int sign = ((text[0] == '-') ? (-1) : 1);
                        int hourPos = text.IndexOf("H", StringComparison.Ordinal);
                        int minutePos = text.IndexOf("M", StringComparison.Ordinal);
                        int timePos = text.IndexOf("T", StringComparison.Ordinal);

                        // Without a T, the numbers are read starting from index 2.
                        if (timePos == -1)
                            timePos = 1;

                        // Worked example: "PT2H30M" has T at 1, H at 3 and M at 6, which gives
                        // hours "2", minutes "30" and 150 minutes. "-PT1H5M" gives -65.
                        if (!(hourPos == -1))
                        {
                            hours = int.Parse(StringUtil.Substring(text, timePos + 1, hourPos));

                            if (!(minutePos == -1))
                                minutes = int.Parse(StringUtil.Substring(text, hourPos + 1, minutePos));
                        }

                        else
                            minutes = int.Parse(StringUtil.Substring(text, timePos + 1, minutePos));

                        // With no H, as in "PT45M", only minutes are read. The sign applies to the
                        // whole total.
                        this.CurrentValue = (60 * hours + minutes) * sign;
                    }

                    catch (System.Exception)
                    {
                        // Any exception raised while slicing or parsing resets the value to 0 and
                        // raises status 110.
                        this.CurrentValue = 0;
                        throw new QbStatusException(110, "Invalid time interval representation " + text + ".");
                    }

                    // Reached only after a time-form parse succeeds; a plain integer never sets
                    // this flag.
                    this.IsTimeFormatted = true;
                }
            }
        }

        /// <summary>
        /// Splits the minutes back into hours and minutes with truncating division. -65 gives hours
        /// |(-65/60)| = 1 and minutes 65 - 60 = 5, rendered as "-PT1H5M".
        /// </summary>
        internal override string RenderText()
        {
            int hours = System.Math.Abs(CurrentValue / 60);
            int minutes = System.Math.Abs(this.CurrentValue) - 60 * hours;
            return ((CurrentValue < 0) ? "-" : "") + "PT" + hours.ToString() + "H" + minutes.ToString() + "M";
        }

        internal override string BuildText()
        {
            return "<" + this.GetXmlName() + ">" + RenderText() + "</" + this.GetXmlName() + ">";
        }

        /// <summary>
        /// Returns "" unless a time form was read. Otherwise it gives hours and zero-padded
        /// minutes, so -65 becomes "-1:05" and 150 becomes "2:30".
        /// </summary>
        internal string ToColonFormat()
        {

            if (!this.IsTimeFormatted)
                return "";

            else
            {
                int hours = System.Math.Abs(this.CurrentValue / 60);
                int minutes = System.Math.Abs(this.CurrentValue) - 60 * hours;
                return ((CurrentValue < 0) ? "-" : "") + hours.ToString() + ":" + ((minutes < 10) ? "0" : "") +
                minutes.ToString();
            }
        }

        /// <summary>
        /// Reads colon form. "" clears the field and its flag, while "0" is a zero that counts as
        /// set. Any text containing '.' goes to SetFromDecimalHours instead.
        /// </summary>
        internal void SetFromColonFormat(string text)
        {
            text = text.Trim();

            if (text.Length == 0)
            {
                this.CurrentValue = 0;
                this.IsTimeFormatted = false;

            }

            else if (text.Equals("0"))
            {
                this.CurrentValue = 0;
                this.IsTimeFormatted = true;

            }

            else if (!(text.IndexOf('.') == -1))
            {
                this.SetFromDecimalHours(text);

            }

            else
            {
                int hours = 0;
                int minutes = 0;
                int sign = 1;

                // The sign is removed first so that hours and minutes parse unsigned and are
                // combined before the sign is applied.
                if (text[0] == '-')
                {
                    sign = -1;
                    text = StringUtil.SubstringFrom(text, 1);
                }

                int colon = text.IndexOf(':');

                // A bare number such as "2" with no colon is rejected with status 110.
                if (colon == -1)
                    throw new QbStatusException(110, "This property must be in the format hours:minutes. The colon is required.");

                hours = int.Parse(StringUtil.Substring(text, 0, colon));

                // Minutes after the colon have no upper limit, so "1:75" stores 135. Worked
                // example: "-2:15" gives sign -1, hours 2 and minutes 15, which is -135.
                if (colon + 1 < text.Length)
                    minutes = int.Parse(StringUtil.SubstringFrom(text, colon + 1));

                else

                    hours = int.Parse(text);

                this.CurrentValue = (60 * hours + minutes) * sign;
                this.IsTimeFormatted = true;

            }
        }

        /// <summary>
        /// Turns decimal hours into minutes and rounds the fractional minute half up.
        /// </summary>
        internal void SetFromDecimalHours(string text)
        {
            text = text.Trim();
            int hours = 0;
            double minutes = 0.0;
            int sign = 1;

            if (text[0] == '-')
            {
                sign = -1;
                text = StringUtil.SubstringFrom(text, 1);
            }

            int dot = text.IndexOf('.');

            if (dot == -1)
                hours = int.Parse(text);

            else
            {
                hours = int.Parse(StringUtil.Substring(text, 0, dot));
                string fraction = StringUtil.SubstringFrom(text, dot + 1);
                // The digits after the dot are scaled by their own count, so "25" becomes 0.25 and
                // "5" becomes 0.5.
                minutes = int.Parse(fraction) / System.Math.Pow(10.0, fraction.Length);
            }

            while (minutes >= 1.0)
                minutes /= 10.0;

            // Worked example: "2.25" gives 0.25 * 60 = 15, for 135 minutes in all. "0.333" gives
            // about 19.98, and its 0.98 remainder rounds it up to 20.
            minutes *= 60.0;
            double remainder = minutes - (int)minutes;

            if (remainder >= 0.5)
                minutes += 1.0;

            // Hours and truncated minutes are added before the sign is applied, so "-1.5" yields
            // -90.
            CurrentValue = (hours * 60 + (int)minutes) * sign;
            this.IsTimeFormatted = true;
        }

        /// <summary>
        /// Presence follows the time flag only, so minutes taken in as a plain integer do not make
        /// the field present by themselves.
        /// </summary>
        internal override bool HasItems()
        {
            return this.IsTimeFormatted;
        }
    }

    /// <summary>
    /// Money field kept as text. It counts as present when Amount differs from DefaultAmount.
    /// </summary>
    internal class CurrencyField : QbField
    {

        protected internal string Amount;
        protected internal string DefaultAmount;

        internal CurrencyField()
        {
        }

        internal CurrencyField(object owner, string defaultAmount, string xmlName, string propertyName, int position, int mode, int requirement) : base(owner, xmlName, propertyName, position, mode, requirement)
        {
            this.Amount = defaultAmount;
            this.DefaultAmount = defaultAmount;
        }

        /// <summary>
        /// Stores the text exactly as given, without validation or padding; SetDollarAmount is the
        /// path that checks and pads.
        /// </summary>
        internal void SetAmount(string amount)
        {
            this.AddItem(amount);
        }

        /// <summary>
        /// Validates an amount and pads it to at least two decimals. Null or empty input leaves
        /// Amount empty but still marks the field assigned.
        /// </summary>
        internal void SetDollarAmount(string amount)
        {
            this.SetAssignEvenIfUsed(true);
            Amount = "";

            if (amount == null || amount.Length == 0)
                return;

            int dotIndex = -1;
            bool isPercent = false;

            // A leading '-' is skipped during the scan. A second '.' or any other non-digit raises
            // status 106, except a '%' as the very last character.
            for (int i = (amount[0] == '-') ? 1 : 0; i < amount.Length; i++)
            {
                char ch = amount[i];

                if (ch == '.')
                {
                    if (!(dotIndex == -1))
                        throw new QbStatusException(106, "Failure to parse " + amount + " as dollar amount.");

                    dotIndex = i;

                }

                else
                       if (ch < '0' || ch > '9')
                {

                    if (ch == '%' && i == amount.Length - 1)
                    {
                        isPercent = true;

                    }

                    else
                    {
                        throw new QbStatusException(106, "Failure to parse " + amount + " as dollar amount.");
                    }
                }
            }

            this.SetAssignEvenIfUsed(true);
            this.Amount = amount;

            // The '%' is removed before padding and added back afterwards. dotIndex was taken from
            // the original string and lies before the '%', so it still matches the shortened text.
            if (isPercent)
                this.Amount = this.Amount.Substring(0, this.Amount.Length - 1);

            // Padding examples: "5" becomes "5.00", "5." becomes "5.00", "5.1" becomes "5.10" and
            // "2.5%" becomes "2.50%". "5.123" keeps its three decimals.
            if (dotIndex == -1)
                this.Amount += ".00";

            else if (dotIndex == this.Amount.Length - 1)
                this.Amount += "00";

            else if (dotIndex == this.Amount.Length - 2)
                this.Amount += "0";

            if (isPercent)
                this.Amount += "%";

        }

        /// <summary>
        /// Raw storage used by parsing and by SetAmount; the format is not checked.
        /// </summary>
        internal override void AddItem(string text)
        {
            Amount = text;
        }

        internal override string RenderText()
        {
            return Amount;
        }

        internal string GetAmount()
        {
            return Amount;
        }

        internal override bool HasItems()
        {
            return !Amount.Equals(this.DefaultAmount);
        }

        internal override string BuildText()
        {
            return "<" + this.GetXmlName() + ">" + RenderText() + "</" + this.GetXmlName() + ">";
        }
    }

    /// <summary>
    /// Boolean with a third, unset state: 0 is unset, 1 is true and 2 is false. Only states 1 and 2
    /// count as items.
    /// </summary>
    internal sealed class TriStateBoolField : QbField
    {

        private int state = 0;
        private int defaultState = 0;

        internal TriStateBoolField()
        {
        }

        internal TriStateBoolField(object owner, int defaultState, string xmlName, string attributeName, int position, int mode, int requirement) :
                base(owner, xmlName, attributeName, position, mode, requirement)
        {
            this.state = defaultState;
            this.defaultState = defaultState;
        }

        /// <summary>
        /// Accepts 0 to 2 and raises status 104 for anything else. The assigned flag follows
        /// HasItems, so state 0 passes false and states 1 or 2 pass true.
        /// </summary>
        internal void SetState(int value)
        {
            if (value < 0 || !(value < 3))
                throw new QbStatusException(104, "Illegal value " + value.ToString() + " for enumerated field " + GetXmlName());

            this.state = value;
            SetAssignEvenIfUsed(HasItems());
        }

        /// <summary>
        /// Null or empty input resets the field to unset. Only the first character is read, so
        /// "true", "T" and "1" all give 1, "False" gives 2, and "yes" raises status 107.
        /// </summary>
        internal override void AddItem(string value)
        {
            if (value == null || value.Length == 0)
            {
                state = 0;
                return;
            }
            switch (value[0])
            {
                case '1':
                case 'T':
                case 't':
                    this.state = 1;
                    break;
                case '0':
                case 'F':
                case 'f':
                    this.state = 2;
                    break;
                default:
                    throw new QbStatusException(107, "Failure to parse " + value + " as boolean (must be 'true' or 'false')");
            }
        }

        internal override string RenderText()
        {
            switch (state)
            {
                case 0: return "";
                case 1: return "true";
                case 2: return "false";
                default: return "";
            }
        }

        internal int GetState2()
        {
            return state;
        }

        internal override bool HasItems()
        {
            return state > 0;
        }

        /// <summary>
        /// The element is written even in the unset state, which produces an empty element.
        /// </summary>
        internal override string BuildText()
        {
            return "<" + GetXmlName() + ">" + RenderText() + "</" + GetXmlName() + ">";
        }
    }

    /// <summary>
    /// Floating-point field kept as the caller's text. Parsing only validates it, so "1.50" is
    /// stored as "1.50" and not reformatted.
    /// </summary>
    internal sealed class FloatField : QbField
    {

        protected internal string Value;
        protected internal string DefaultValue;
        internal static byte[] ScratchBytes;

        internal FloatField()
        {
        }

        internal FloatField(object owner, string defaultValue, string xmlName, string attributeName, int position, int mode, int requirement) :
                base(owner, xmlName, attributeName, position, mode, requirement)
        {
            Value = defaultValue;
            DefaultValue = defaultValue;
        }

        /// <summary>
        /// Marks the field assigned and then stores the text; AssignFloat on its own only stores
        /// it.
        /// </summary>
        internal void SetFloatValue(string value)
        {
            SetAssignEvenIfUsed(true);
            AssignFloat(value);
        }

        /// <summary>
        /// float.Parse reads the text with the current culture's number format and its result is
        /// discarded. Text it cannot read raises status 108.
        /// </summary>
        internal override void AddItem(string value)
        {
            if ((value == null) || value.Equals(""))
            {
                this.Value = "";
            }
            else
            {
                try
                {
                    float dummy = float.Parse(value);
                }
                catch (System.FormatException)
                {
                    throw new QbStatusException(108, "Internal Error: Failure to parse float " + value);
                }
                this.Value = value;
            }
        }

        internal void AssignFloat(string formatString)
        {
            AddItem(formatString);
        }

        internal string GetValue()
        {
            return Value;
        }

        internal string GetDefaultValue()
        {
            return DefaultValue;
        }

        internal override string RenderText()
        {
            return Value;
        }

        /// <summary>
        /// The comparison is on text, so "1.0" differs from a default of "1" and counts as present.
        /// </summary>
        internal override bool HasItems()
        {
            return !this.Value.Equals(this.DefaultValue);
        }

        internal override string BuildText()
        {
            return "<" + this.GetXmlName() + ">" + this.Value + "</" + this.GetXmlName() + ">";
        }
    }


    /// <summary>
    /// Two-state boolean whose presence is tracked by wasSet rather than by comparison with the
    /// default, so setting it to its default value still counts as present.
    /// </summary>
    internal sealed class BoolField : QbField
    {

        private bool flag;
        private bool defaultFlag;
        private bool wasSet;

        internal BoolField(object owner, bool defaultFlag, string xmlName, string propertyName, int position, int mode, int requirement) : base(owner, xmlName, propertyName, position,
          mode, requirement)
        {
            this.flag = defaultFlag;
            this.defaultFlag = defaultFlag;
        }

        /// <summary>
        /// Stores the value and sets wasSet; SetFlagAndMark also marks the field assigned.
        /// </summary>
        internal void SetFlag(bool value)
        {
            this.flag = value;
            this.wasSet = true;
        }

        internal void SetFlagAndMark(bool value)
        {
            this.SetAssignEvenIfUsed(true);
            this.SetFlag(value);
        }

        /// <summary>
        /// Empty text is ignored. The six accepted spellings must match exactly, so "TRUE" or "yes"
        /// raises status 107 and leaves wasSet unchanged.
        /// </summary>
        internal override void AddItem(string value)
        {
            if (value.Equals(""))
                return;

            if (value.Equals("true"))
                this.flag = true;
            else if (value.Equals("True"))
                this.flag = true;
            else if (value.Equals("false"))
                this.flag = false;
            else if (value.Equals("False"))
                this.flag = false;
            else if (value.Equals("1"))
                this.flag = true;
            else if (value.Equals("0"))
                this.flag = false;
            else
                throw new QbStatusException(107, "Failure to parse " + value + " as boolean (must be 'true' or 'false')");

            this.wasSet = true;
        }

        /// <summary>
        /// Always written as 1 or 0, even when the input was "true" or "false".
        /// </summary>
        internal override string RenderText()
        {
            if (this.flag)
                return "1";

            else
                return "0";
        }

        internal bool GetFlag()
        {
            return this.flag;
        }

        internal override bool HasItems()
        {
            return this.wasSet;
        }

        internal override string BuildText()
        {
            return "<" + this.GetXmlName() + ">" + this.RenderText() + "</" + this.GetXmlName() + ">";
        }

        /// <summary>
        /// Clears presence without touching the flag, so the value can still be read but HasItems
        /// becomes false.
        /// </summary>
        internal void ResetWasSet()
        {
            this.wasSet = false;
        }
    }

    /// <summary>
    /// Reference held either by list ID or by full name. The two setters keep only one of them,
    /// while parsed input can fill both.
    /// </summary>
    internal sealed class ListOrNameRefField : QbField
    {

        private string listId;

        private string fullName;

        private string emptyValue;

        /// <summary>
        /// The default value serves as the empty marker for both parts, and HasItems compares
        /// against it.
        /// </summary>
        internal ListOrNameRefField(object owner, string defaultValue, string xmlName, string propertyName, int position, int mode, int requirement) : base(owner, xmlName, propertyName, position, mode, requirement)
        {
            this.listId = defaultValue;
            this.fullName = defaultValue;
            this.emptyValue = defaultValue;
        }

        /// <summary>
        /// Null becomes empty text, and the full name is reset so the ID alone identifies the
        /// reference; SetFullName does the reverse.
        /// </summary>
        internal void SetListId(string value)
        {
            if (value == null)
                value = "";

            this.listId = value;
            this.fullName = this.emptyValue;
            this.SetAssignEvenIfUsed(true);
        }

        internal void SetFullName(string value)
        {
            if (value == null)
                value = "";

            this.listId = this.emptyValue;
            this.fullName = value;
            this.SetAssignEvenIfUsed(true);
        }

        internal string GetListId()
        {
            return this.listId;
        }

        internal string GetFullName()
        {
            return this.fullName;
        }

        /// <summary>
        /// Pulls the inner text of &lt;ListID&gt; and &lt;FullName&gt; out of an XML fragment by
        /// plain string search; 8 and 10 are the lengths of those opening tags. Only the full name
        /// is entity-decoded. Example: "&lt;ListID&gt;A1&lt;/ListID&gt;" sets listId to "A1" and
        /// leaves fullName empty.
        /// </summary>
        internal override void AddItem(string text)
        {
            this.listId = this.emptyValue;
            this.fullName = this.emptyValue;

            if (!text.Equals(""))
            {
                text = text.Trim();
                int start = text.IndexOf("<ListID>", StringComparison.Ordinal);

                if (!(start == -1))
                {
                    int end = text.IndexOf("</ListID>", StringComparison.Ordinal);

                    // An opening tag without its closing tag leaves that part empty.
                    if (!(end == -1))
                        this.listId = StringUtil.Substring(text, start + 8, end);
                }

                start = text.IndexOf("<FullName>", StringComparison.Ordinal);

                if (!(start == -1))
                {
                    int end = text.IndexOf("</FullName>", StringComparison.Ordinal);

                    if (!(end == -1))
                        this.fullName = XmlTextCodec.DecodeXmlEntities(StringUtil.Substring(text, start + 10, end));
                }
            }
        }

        /// <summary>
        /// Gives the same text as BuildText, but an EngineException yields "" instead of
        /// propagating.
        /// </summary>
        internal override string RenderText()
        {
            try
            {
                return this.BuildText();
            }

            catch (EngineException)
            {
                return "";
            }
        }

        internal override bool HasItems()
        {
            return !this.listId.Equals(this.emptyValue) || !this.fullName.Equals(this.emptyValue);
        }

        /// <summary>
        /// Writes one child element inside the field's element. When BuildXmlText() is true, the
        /// full name wins if set, otherwise the list ID. When it is false, the list ID wins if set,
        /// otherwise the full name. With both parts empty, the fallback element is written with
        /// empty content.
        /// </summary>
        internal override string BuildText()
        {
            string xml = "<" + this.GetXmlName() + ">";

            if (this.BuildXmlText())
            {
                if (!this.fullName.Equals(this.emptyValue))
                    xml = xml + "<FullName>" + XmlTextCodec.EncodeXmlEntities(this.fullName) + "</FullName>";

                else
                    xml = xml + "<ListID>" + this.listId + "</ListID>";

            }

            else
            {
                if (!this.listId.Equals(this.emptyValue))
                    xml = xml + "<ListID>" + this.listId + "</ListID>";

                else
                    xml = xml + "<FullName>" + XmlTextCodec.EncodeXmlEntities(this.fullName) + "</FullName>";

            }

            xml = xml + "</" + this.GetXmlName() + ">";
            return xml;
        }

    }

    /// <summary>
    /// Field made of the first ChildCount entries of Children; subclasses fill the array and set
    /// the count.
    /// </summary>
    internal class CompositeField : QbField
    {

        public QbField[] Children;

        public int ChildCount = 0;

        internal CompositeField()
        {
        }

        internal CompositeField(object owner, string xmlName, string propertyName, int position, int mode, int requirement) : base(owner, xmlName, propertyName, position, mode, requirement)
        {
        }

        /// <summary>
        /// Present as soon as any one child is present.
        /// </summary>
        internal override bool HasItems()
        {
            for (int i = 0; i < ChildCount; i++)
            {
                if (Children[i].HasItems())
                    return true;
            }

            return false;
        }

        internal override string RenderText()
        {
            try
            {
                return this.BuildText();
            }

            catch (EngineException)
            {
                return "";
            }
        }

        /// <summary>
        /// Looks children up by property name, not XML name. The first match wins, and an unknown
        /// name yields "".
        /// </summary>
        public string GetChildValue(string name)
        {
            for (int i = 0; i < ChildCount; i++)
            {
                if (name.Equals(Children[i].GetPropertyName()))
                    return Children[i].RenderText();
            }

            return "";
        }

        /// <summary>
        /// The value goes through the child's AddItem, so that child's parsing rules and status
        /// errors apply. An unknown name raises status 211.
        /// </summary>
        public void SetChildValue(string name, string value)
        {
            for (int i = 0; i < ChildCount; i++)
            {
                if (name.Equals(this.Children[i].GetPropertyName()))
                {
                    this.Children[i].AddItem(value);
                    return;
                }
            }

            throw new QbStatusException(211, "Unsupported field: ", name);
        }

        /// <summary>
        /// Concatenates child XML in array order and skips null slots. Apply type 0 marks a
        /// required child, and if it has no items status 201 is raised. Children with types 0 and 1
        /// are written only when IsFirstIndex is true for the current RequestType. Any other type
        /// is left out.
        /// </summary>
        protected internal virtual string BuildChildXml()
        {
            string xml = "";

            for (int i = 0; i < ChildCount; i++)
            {
                if (this.Children[i] != null)
                {
                    int applyType = this.Children[i].GetApplyType(this.RequestType);

                    if (applyType == 0 && !this.Children[i].HasItems())
                    {
                        throw new QbStatusException(201, "Required field " + this.Children[i].GetPropertyName() + " not specified.");
                    }

                    if ((applyType == 1 || applyType == 0) && this.Children[i].IsFirstIndex(this.RequestType))
                    {
                        xml += this.Children[i].BuildXml(this.RequestType);
                    }
                }
            }

            return xml;
        }

        /// <summary>
        /// Wraps the child XML according to RequestType: 1 uses the Mod tags, 0 the plain open and
        /// close tags, and 7 or 8 a bare element named by GetXmlName. Any other RequestType returns
        /// the child XML with no wrapper. Subclasses rename the tags by overriding the four tag
        /// methods.
        /// </summary>
        internal override string BuildText()
        {
            XmlBuilder builder = new XmlBuilder();

            switch (this.RequestType)
            {
                case 1:
                    builder.Append(this.GetOpenModTag());
                    break;

                case 0:
                    builder.Append(this.GetOpenTag());
                    break;

                case 7:
                case 8:
                    builder.Append("<" + this.GetXmlName() + ">");
                    break;
            }

            builder.Append(this.BuildChildXml());

            switch (this.RequestType)
            {
                case 1:
                    builder.Append(this.GetCloseModTag());
                    break;

                case 0:
                    builder.Append(this.GetCloseTag());
                    break;

                case 7:
                case 8:
                    builder.Append("</" + this.GetXmlName() + ">");
                    break;
            }

            return builder.GetText();
        }

        public virtual string GetOpenTag()
        {
            return "<" + this.GetXmlName() + ">";
        }

        public virtual string GetCloseTag()
        {
            return "</" + this.GetXmlName() + ">";
        }

        public virtual string GetOpenModTag()
        {
            return this.GetOpenTag();
        }

        public virtual string GetCloseModTag()
        {
            return this.GetCloseTag();
        }

        /// <summary>
        /// Empty text clears every child. Otherwise the text is wrapped in a dummy root so that a
        /// run of sibling elements parses as one document. Each top-level element then goes to the
        /// first child with a matching XML name, and elements with no match are ignored.
        /// </summary>
        internal override void AddItem(string text)
        {
            int i = 0;

            if (text.Length == 0)
            {
                i = 0;

                for (; i < ChildCount; i++)
                    Children[i].AddItem("");

            }

            else
            {
                XmlTextCodec codec = new XmlTextCodec();
                codec.Reset();

                try
                {
                    codec.SetBuildTree(true);
                    // A parse failure comes out as status 901 instead of the codec's
                    // EngineException.
                    codec.Parse("<DummyTag>" + text + "</DummyTag>");
                }

                catch (EngineException)
                {
                    throw new QbStatusException(901, "Unable to parse input string.");
                }

                if (codec.SelectPath("/DummyTag"))
                {
                    ItemList nodes = codec.GetChildren();
                    i = 0;

                    for (; i < nodes.Count; i++)
                    {
                        QbRequestItem node = (QbRequestItem)nodes[i];

                        for (int j = 0; j < ChildCount; j++)
                        {
                            if (node.GetName().Equals(Children[j].GetXmlName()))
                            {

                                if (node.GetNodeType() == 0)
                                    Children[j].AddItem(node.GetText());

                                else
                                    Children[j].AddItem(codec.GetSecondaryText(node));

                                // Because of this break, two children with the same XML name never
                                // both receive the same element; only the earlier one does.
                                break;
                            }
                        }
                    }
                }
            }
        }
    }

    /// <summary>
    /// Aggregate of nineteen string children split into an input group (indexes 0 to 6) and a
    /// result group (7 to 18). The groups are written and read under separate
    /// CreditCardTxnInputInfo and CreditCardTxnResultInfo elements.
    /// </summary>
    internal sealed class CreditCardTxnInfoField : CompositeField
    {

        private StringField creditCardNumber;

        private StringField expirationMonth;

        private StringField expirationYear;

        private StringField nameOnCard;

        private StringField creditCardAddress;

        private StringField creditCardPostalCode;

        private StringField commercialCardCode;

        private StringField resultCode;

        private StringField resultMessage;

        private StringField creditCardTransId;

        private StringField merchantAccountNumber;

        private StringField authorizationCode;

        private StringField avsStreet;

        private StringField avsZip;

        private StringField reconBatchId;

        private StringField paymentGroupingCode;

        private StringField paymentStatus;

        private StringField txnAuthorizationTime;

        private StringField txnAuthorizationStamp;

        private int resultStartIndex = 0;

        internal CreditCardTxnInfoField(object owner, string xmlName, string propertyName, int position, int mode, int requirement) : base(owner,
          xmlName, propertyName, position, mode, requirement)
        {
            this.creditCardNumber = new StringField(owner, "", "CreditCardNumber", "CreditCardNumber", 0, 2, 2, 0);
            this.expirationMonth = new StringField(owner, "", "ExpirationMonth", "ExpirationMonth", 0, 2, 2, 0);
            this.expirationYear = new StringField(owner, "", "ExpirationYear", "ExpirationYear", 0, 2, 2, 0);
            this.nameOnCard = new StringField(owner, "", "NameOnCard", "NameOnCard", 0, 2, 2, 0);
            this.creditCardAddress = new StringField(owner, "", "CreditCardAddress", "CreditCardAddress", 1, 2, 2, 0);
            this.creditCardPostalCode = new StringField(owner, "", "CreditCardPostalCode", "CreditCardPostalCode", 0, 2, 2, 0);
            this.commercialCardCode = new StringField(owner, "", "CommercialCardCode", "CommercialCardCode", 1, 2, 2, 0);
            this.resultCode = new StringField(owner, "", "ResultCode", "ResultCode", 0, 2, 2, 0);
            this.resultMessage = new StringField(owner, "", "ResultMessage", "ResultMessage", 0, 2, 2, 0);
            this.creditCardTransId = new StringField(owner, "", "CreditCardTransID", "CreditCardTransID", 0, 2, 2, 0);
            this.merchantAccountNumber = new StringField(owner, "", "MerchantAccountNumber", "MerchantAccountNumber", 0, 2, 2, 0);
            this.authorizationCode = new StringField(owner, "", "AuthorizationCode", "AuthorizationCode", 0, 2, 2, 0);
            this.avsStreet = new StringField(owner, "", "AVSStreet", "AVSStreet", 0, 2, 2, 0);
            this.avsZip = new StringField(owner, "", "AVSZip", "AVSZip", 0, 2, 2, 0);
            this.reconBatchId = new StringField(owner, "", "ReconBatchID", "ReconBatchID", 0, 2, 2, 0);
            this.paymentGroupingCode = new StringField(owner, "", "PaymentGroupingCode", "PaymentGroupingCode", 0, 2, 2, 0);
            this.paymentStatus = new StringField(owner, "", "PaymentStatus", "PaymentStatus", 0, 2, 2, 0);
            this.txnAuthorizationTime = new StringField(owner, "", "TxnAuthorizationTime", "TxnAuthorizationTime", 0, 2, 2, 0);
            this.txnAuthorizationStamp = new StringField(owner, "", "TxnAuthorizationStamp", "TxnAuthorizationStamp", 0, 2, 2, 0);
            Children = new QbField[19];
            Children[0] = this.creditCardNumber;
            Children[1] = this.expirationMonth;
            Children[2] = this.expirationYear;
            Children[3] = this.nameOnCard;
            Children[4] = this.creditCardAddress;
            Children[5] = this.creditCardPostalCode;
            Children[6] = this.commercialCardCode;
            // Marks where the result group begins. BuildText closes the input element at this
            // index and ParseTxnInfo switches to the result node here, so it must stay equal to
            // the position of resultCode.
            this.resultStartIndex = 7;
            Children[7] = this.resultCode;
            Children[8] = this.resultMessage;
            Children[9] = this.creditCardTransId;
            Children[10] = this.merchantAccountNumber;
            Children[11] = this.authorizationCode;
            Children[12] = this.avsStreet;
            Children[13] = this.avsZip;
            Children[14] = this.reconBatchId;
            Children[15] = this.paymentGroupingCode;
            Children[16] = this.paymentStatus;
            Children[17] = this.txnAuthorizationTime;
            Children[18] = this.txnAuthorizationStamp;
            ChildCount = 19;
            this.SetContactName("4.1");
            this.GetDefaultShipTo();
        }

        /// <summary>
        /// Always writes both group elements, even when they are empty. Children without items are
        /// skipped, except that a missing child with apply type 0 raises status 201.
        /// </summary>
        internal override string BuildText()
        {
            XmlBuilder builder = new XmlBuilder();
            builder.Append("<" + base.GetXmlName() + ">");
            builder.Append("<CreditCardTxnInputInfo>");

            for (int i = 0; i < this.ChildCount; i++)
            {
                if (i == this.resultStartIndex)
                {
                    builder.Append("</CreditCardTxnInputInfo>");
                    builder.Append("<CreditCardTxnResultInfo>");
                }

                if (!this.Children[i].HasItems() && this.Children[i].GetApplyType(base.RequestType) == 0)
                {
                    throw new QbStatusException(201, "Required property '" + this.Children[i].GetPropertyName() + "' missing.");
                }

                if (this.Children[i].HasItems())
                    builder.Append(this.Children[i].BuildText());
            }

            builder.Append("</CreditCardTxnResultInfo>");
            builder.Append("</" + base.GetXmlName() + ">");
            return builder.GetText();
        }

        /// <summary>
        /// Wraps the fragment in a CreditCardTxnInfo root so ParseTxnInfo's absolute paths match
        /// it. Afterwards the assigned flag on this field is cleared.
        /// </summary>
        internal override void AddItem(string text)
        {
            ParseTxnInfo("<CreditCardTxnInfo>" + text + "</CreditCardTxnInfo>");
            SetAssignEvenIfUsed(false);
        }

        /// <summary>
        /// Empty input clears all children. Otherwise each child is filled from the same-named
        /// element inside its group's node. A missing group or element clears that child, so every
        /// child is overwritten on each call. Any parse exception becomes status 901.
        /// </summary>
        public void ParseTxnInfo(string xml)
        {
            if (xml == null || xml.Length == 0)
            {
                // The count 19 matches the size of the Children array built in the constructor.
                for (int i = 0; i < 19; i++)
                    this.Children[i].AddItem("");

            }

            else
            {
                XmlTextCodec codec = new XmlTextCodec();
                codec.Reset();

                try
                {
                    codec.SetBuildTree(true);
                    codec.Parse(xml);
                }

                catch (System.Exception)
                {
                    throw new QbStatusException(901, "Unable to parse CreditCardTxnInfo. (Invalid XML)");
                }
                QbRequestItem inputInfo = codec.FindNode("/CreditCardTxnInfo/CreditCardTxnInputInfo");
                for (int i = 0; i < this.resultStartIndex; i++)
                {
                    QbRequestItem node = null;

                    if (inputInfo != null)
                        node = inputInfo.FindChild(this.Children[i].GetXmlName());

                    if (node != null)
                        this.Children[i].AddItem(node.GetText());

                    else
                        this.Children[i].AddItem("");
                }

                QbRequestItem resultInfo = codec.FindNode("/CreditCardTxnInfo/CreditCardTxnResultInfo");

                for (int i = this.resultStartIndex; i < this.ChildCount; i++)
                {
                    QbRequestItem node = null;

                    if (resultInfo != null)
                        node = resultInfo.FindChild(this.Children[i].GetXmlName());

                    if (node != null)
                        this.Children[i].AddItem(node.GetText());

                    else
                        this.Children[i].AddItem("");
                }
            }
        }
    }

    /// <summary>
    /// One name/value pair written under an AdditionalContactRef element. Clone is shallow:
    /// MemberwiseClone shares the Children array and the field objects with the original.
    /// </summary>
    internal sealed class AdditionalContactRefBlock : AddModAggregate, System.ICloneable
    {

        private StringField contactName;

        private StringField contactValue;

        public AdditionalContactRefBlock()
        {
            this.Reset("AdditionalContactRef", 1, 1, 2);
        }

        public object Clone()
        {
            return this.MemberwiseClone();
        }

        public override string GetElementName()
        {
            return "AdditionalContactRef";
        }

        /// <summary>
        /// Builds the two children in a fixed order; BuildChildXml relies on the value child
        /// sitting at index 1.
        /// </summary>
        protected internal override void OnInitialize()
        {
            this.contactName = new StringField(null, "", "ContactName", "ContactName", 0, 0, 2);
            this.contactValue = new StringField(null, "", "ContactValue", "ContactValue", 0, 1, 2);
            this.ChildCount = 0;
            this.Children = new QbField[2];
            this.Children[this.ChildCount++] = this.contactName;
            this.Children[this.ChildCount++] = this.contactValue;
        }

        public string GetNameIdentifier()
        {
            return this.contactName.GetValue();
        }

        public void SetContactName(string name)
        {
            this.contactName.AssignValue(name);
        }

        public string GetAltTagName()
        {
            return this.contactValue.GetValue();
        }

        public void SetContactValue(string value)
        {
            this.contactValue.AssignValue(value);
        }

        /// <summary>
        /// Follows the same rules as CompositeField.BuildChildXml with one addition: the value
        /// child at index 1 is also written when it has pending children, even if IsFirstIndex is
        /// false.
        /// </summary>
        protected internal override string BuildChildXml()
        {
            string xml = "";

            for (int i = 0; i < this.ChildCount; i++)
            {
                if (this.Children[i] != null)
                {
                    int applyType = this.Children[i].GetApplyType(this.RequestType);
                    if (applyType == 0 && !this.Children[i].HasItems())
                    {
                        throw new QbStatusException(201, "Required field " + this.Children[i].GetPropertyName() + " not specified.");
                    }
                    if ((applyType == 1 || applyType == 0) && (this.Children[i].IsFirstIndex(this.RequestType) || (i == 1 && this.Children[i].HasPendingChildren())))
                    {
                        xml += this.Children[i].BuildXml(this.RequestType);
                    }
                }
            }

            return xml;
        }

        /// <summary>
        /// Returns the cached text when there is some and nothing is pending. Otherwise the cache
        /// is cleared first, so base.BuildText finds it empty, builds from the fields, and the
        /// result is wrapped in an AdditionalContactRef element.
        /// </summary>
        internal override string BuildText()
        {
            if (this.CachedValue.Length > 0 && !this.HasPendingChildren())

                return this.CachedValue;

            else
            {
                this.CachedValue = "";
                return "<" + this.GetElementName() + ">" + base.BuildText() + "</" + this.GetElementName() + ">";
            }
        }
    }

    /// <summary>
    /// List of AdditionalContactRefBlock items created from text or by count. Reads and writes by
    /// index ignore indexes that are out of range.
    /// </summary>
    internal sealed class AdditionalContactRefCollection : RequestListBase
    {

        internal AdditionalContactRefCollection(object owner, string listName, string itemName, string xmlName, string propertyName, int position, int mode, int requirement) : base(owner, listName, itemName, xmlName, propertyName, position, mode, requirement)
        {
        }

        /// <summary>
        /// Creates the list on first use. The casts call the QbField and XmlRequestBase members
        /// instead of the block's own SetContactName and AddModAggregate.SetValue, which would set
        /// the contact name child and the element name instead.
        /// </summary>
        public override void CreateItem(string text)
        {
            if (this.Items == null)
                this.Items = new ItemList();

            AdditionalContactRefBlock item = new AdditionalContactRefBlock();
            ((QbField)item).SetContactName("12.0");
            item.SetFloatValue("12.0");
            ((XmlRequestBase)item).SetValue(text);
            this.Items.Add(item);
        }

        /// <summary>
        /// Concatenates the XML of items that report items present; a null Items list gives "".
        /// </summary>
        internal override string BuildText()
        {
            if (this.Items == null)
                return "";

            else
            {
                string xml = "";
                int i = 0;

                while (i < this.Items.Count)
                {
                    AdditionalContactRefBlock item = (AdditionalContactRefBlock)this.Items[i];

                    if (item.HasItems())
                        xml += item.BuildText();

                    i++;
                }
                return xml;
            }
        }

        /// <summary>
        /// Returns the item count. Items must already exist, because it is read without a null
        /// check.
        /// </summary>
        public int GetLine3()
        {
            return this.Items.Count;
        }

        /// <summary>
        /// Shrinks the list by truncating or grows it by appending blocks prepared as in CreateItem
        /// but without text. Example: with 2 items, SetCount(5) appends 3 and SetCount(1) keeps
        /// only the first.
        /// </summary>
        public void SetCount(int count)
        {
            int difference = count - this.GetLine3();

            if (difference < 0)
            {
                this.Items.Truncate(count);

            }

            else
            {
                while (difference > 0)
                {
                    AdditionalContactRefBlock item = new AdditionalContactRefBlock();
                    ((QbField)item).SetContactName("12.0");
                    item.SetFloatValue("12.0");
                    this.Items.Add(item);
                    difference--;
                }
            }
        }

        /// <summary>
        /// Bounds-checked lookup that returns the block at index, or null outside 0 to count-1.
        /// </summary>
        public AdditionalContactRefBlock SetCurrentValue(int index)
        {
            if (index < 0 || index >= this.GetLine3())
                return null;

            else
                return (AdditionalContactRefBlock)this.Items[index];
        }

        /// <summary>
        /// An out-of-range index gives ""; in range, it gives the block's contact name.
        /// </summary>
        public string GetNameAt(int index)
        {
            AdditionalContactRefBlock item = this.SetCurrentValue(index);

            if (item == null)
                return "";

            else
                return item.GetNameIdentifier();
        }

        public string GetValueAt(int index)
        {
            AdditionalContactRefBlock item = this.SetCurrentValue(index);

            if (item == null)
                return "";

            else
                return item.GetAltTagName();
        }

        /// <summary>
        /// An out-of-range index is ignored without error, and SetValueAt behaves the same way.
        /// </summary>
        public void SetNameAt(int index, string name)
        {
            AdditionalContactRefBlock item = this.SetCurrentValue(index);

            if (item != null)
                item.SetContactName(name);

        }

        public void SetValueAt(int index, string value)
        {
            AdditionalContactRefBlock item = this.SetCurrentValue(index);

            if (item != null)
                item.SetContactValue(value);
        }
    }

    /// <summary>
    /// Block that only carries prebuilt XML in CachedValue; its BuildText never builds from fields.
    /// </summary>
    internal sealed class ContactsRetBlock : AddModAggregate, System.ICloneable
    {

        internal static byte[] ReadBuffer;

        public ContactsRetBlock()
        {
            this.Reset("ContactsRet", 1, 1, 2);
        }


        public object Clone()
        {
            return this.MemberwiseClone();
        }

        public override string GetElementName()
        {
            return "ContactsRet";
        }

        /// <summary>
        /// Returns the cached text, or "" when the cache is empty or children are pending.
        /// </summary>
        internal override string BuildText()
        {
            if (this.CachedValue.Length > 0 && !this.HasPendingChildren())
                return this.CachedValue;

            else
                return "";
        }
    }

    /// <summary>
    /// List of ContactsRetBlock items whose text is read and written directly through CachedValue.
    /// </summary>
    internal sealed class ContactsRetCollection : RequestListBase
    {

        internal ContactsRetCollection(object owner, string listName, string itemName, string xmlName, string propertyName, int position, int mode, int requirement) : base(owner, listName, itemName, xmlName, propertyName, position, mode, requirement)
        {
        }

        /// <summary>
        /// Calls the inherited SetContactName directly, since this block declares none. The
        /// XmlRequestBase cast keeps AddModAggregate.SetValue, which sets the element name, from
        /// being called.
        /// </summary>
        public override void CreateItem(string text)
        {

            if (this.Items == null)
                this.Items = new ItemList();

            ContactsRetBlock item = new ContactsRetBlock();
            item.SetContactName("13.0");
            item.SetFloatValue("13.0");
            ((XmlRequestBase)item).SetValue(text);
            this.Items.Add(item);
        }

        /// <summary>
        /// Concatenates every item's cached text with no check for presence.
        /// </summary>
        internal override string BuildText()
        {
            if (this.Items == null)
                return "";

            else
            {

                string xml = "";

                for (int i = 0; i < this.Items.Count; i++)
                {
                    ContactsRetBlock item = (ContactsRetBlock)this.Items[i];
                    xml += item.BuildText();
                }

                return xml;
            }
        }

        /// <summary>
        /// Always false, whatever the list holds.
        /// </summary>
        internal override bool HasItems()
        {

            return false;
        }

        public int GetCount()
        {
            return this.Items.Count;
        }

        /// <summary>
        /// Shrinks by truncating or grows by appending blocks prepared as in CreateItem but without
        /// text.
        /// </summary>
        public void SetCount(int count)
        {
            int difference = count - this.GetCount();

            if (difference < 0)
            {
                this.Items.Truncate(count);

            }

            else
            {
                while (difference > 0)
                {
                    ContactsRetBlock item = new ContactsRetBlock();
                    item.SetContactName("13.0");
                    item.SetFloatValue("13.0");
                    this.Items.Add(item);
                    difference--;
                }
            }
        }

        public ContactsRetBlock GetItem(int index)
        {
            if (index < 0 || index >= this.GetCount())
                return null;

            else
                return (ContactsRetBlock)this.Items[index];
        }

        /// <summary>
        /// An out-of-range index gives "", and SetTextAt ignores such an index.
        /// </summary>
        public string GetTextAt(int index)
        {
            ContactsRetBlock item = this.GetItem(index);

            if (item == null)
                return "";

            else
                return item.CachedValue;
        }

        public void SetTextAt(int index, string text)
        {
            ContactsRetBlock item = this.GetItem(index);

            if (item != null)
                item.CachedValue = text;
        }
    }

    /// <summary>
    /// Aggregate written as &lt;nameAdd&gt; or &lt;nameMod&gt;, where name is baseTagName, or
    /// altTagName once listRef has items. It reuses cached text and also has a short form built
    /// from identifier, listRef, ratio and note.
    /// </summary>
    internal class AddModAggregate : XmlRequestBase
    {
        protected internal ListOrNameRefField listRef;

        protected internal StringField identifier;

        protected internal StringField note;

        protected internal FloatField ratio;

        internal string baseTagName;

        internal string altTagName;

        internal string elementName;

        internal string extraTag;

        /// <summary>
        /// OnInitialize is virtual and called from this constructor, so a subclass override runs
        /// before that subclass's own constructor body.
        /// </summary>
        internal AddModAggregate(object owner, string xmlName, string propertyName, int position, int mode, int requirement) : base(owner, xmlName, propertyName, position, mode, requirement)
        {
            this.OnInitialize();
        }

        internal AddModAggregate()
        {
            this.Reset("", 1, 1, 2);
        }

        public string GetLine3()
        {
            return this.baseTagName;
        }

        // A copy with its own fields and Children, filled from this line's values, so editing it
        // leaves this line unchanged.
        protected internal object CopyWithOwnFields()
        {
            AddModAggregate copy = (AddModAggregate)this.MemberwiseClone();
            copy.OnInitialize();
            copy.AddItem(this.GetValue());
            // Restores each child's IsSet by index, because AddItem has just cleared the assigned
            // flag on matched children. This relies on OnInitialize creating the same children in
            // the same order.
            for (int i = 0; i < ChildCount; i++) copy.Children[i].SetAssignEvenIfUsed(Children[i].IsSet);
            return copy;
        }

        public virtual string GetElementName()
        {
            return this.elementName;
        }

        public string GetAltTagName()
        {
            return this.altTagName;
        }

        /// <summary>
        /// Returns the element name, so RequestType 7 and 8 wrap the children in it.
        /// </summary>
        internal override string GetXmlName()
        {
            return this.GetElementName();
        }

        public void SetBaseTagName(string name)
        {
            this.baseTagName = name;
        }

        public void SetValue(string name)
        {
            this.elementName = name;
        }

        public void SetAltTagName(string name)
        {
            this.altTagName = name;
        }

        public void SetExtraTag(string tag)
        {
            this.extraTag = tag;
        }

        /// <summary>
        /// True only when listRef exists and holds an ID or a name; this switches both the tag
        /// names and BuildText to the short form.
        /// </summary>
        protected internal bool UsesAltTag()
        {
            if (this.listRef == null)
                return false;

            else if (this.listRef.HasItems())
                return true;

            else return false;
        }

        /// <summary>
        /// Example: baseTagName "Item" gives &lt;ItemAdd&gt;; with listRef set and altTagName
        /// "ItemRef", it gives &lt;ItemRefAdd&gt;.
        /// </summary>
        public override string GetOpenTag()
        {
            return "<" + (this.UsesAltTag() ? this.GetAltTagName() : this.GetLine3()) + "Add>";
        }

        public override string GetCloseTag()
        {
            return "</" + (this.UsesAltTag() ? this.GetAltTagName() : this.GetLine3()) + "Add>";
        }

        public override string GetOpenModTag()
        {
            return "<" + (this.UsesAltTag() ? this.GetAltTagName() : this.GetLine3()) + "Mod>";
        }

        public override string GetCloseModTag()
        {
            return "</" + (this.UsesAltTag() ? this.GetAltTagName() : this.GetLine3()) + "Mod>";
        }

        /// <summary>
        /// Reuses the cached text unless children are pending. Otherwise the cache is cleared and
        /// the XML rebuilt, in the short form when listRef is set and through CompositeField
        /// otherwise.
        /// </summary>
        internal override string BuildText()
        {
            if (this.CachedValue.Length > 0 && !this.HasPendingChildren())

                return this.CachedValue;

            else
            {
                this.CachedValue = "";

                if (this.UsesAltTag())
                    return this.GetLine2();

                else
                    return base.BuildText();
            }
        }

        /// <summary>
        /// Short form: RequestType 0 uses Add tags and every other type uses Mod tags. identifier
        /// and note are written when present and first-index, while listRef and ratio are written
        /// whenever present. No other children appear.
        /// </summary>
        protected internal string GetLine2()
        {
            string xml = "";
            xml += ((this.RequestType == 0) ? this.GetOpenTag() : this.GetOpenModTag());

            if (this.identifier.HasItems() && this.identifier.IsFirstIndex(this.RequestType))
                xml += this.identifier.BuildText();

            if (this.listRef.HasItems())
                xml += this.listRef.BuildText();

            if (this.ratio.HasItems())
                xml += this.ratio.BuildText();

            if (this.note.HasItems() && this.note.IsFirstIndex(this.RequestType))
                xml += this.note.BuildText();

            xml += ((this.RequestType == 0) ? this.GetCloseTag() : this.GetCloseModTag());
            return xml;
        }

        /// <summary>
        /// Spreads the text over children like CompositeField.AddItem does, but parses it as given,
        /// so it must already be a single-rooted document. "/[1]" selects that root, and its child
        /// elements are matched to children by XML name.
        /// </summary>
        internal override void AddItem(string text)
        {
            int i = 0;

            if (text.Length == 0)
            {
                i = 0;

                for (; i < ChildCount; i++)

                    this.Children[i].AddItem("");

            }

            else
            {
                XmlTextCodec codec = new XmlTextCodec();
                codec.Reset();

                try
                {
                    codec.SetBuildTree(true);
                    codec.Parse(text);
                }

                catch (EngineException)
                {
                    throw new QbStatusException(901, "Unable to parse input string.");
                }

                if (codec.SelectPath("/[1]"))
                {

                    ItemList nodes = codec.GetChildren();
                    i = 0;

                    for (; i < nodes.Count; i++)
                    {
                        QbRequestItem node = (QbRequestItem)nodes[i];

                        for (int j = 0; j < ChildCount; j++)
                        {
                            if (node.GetName().Equals(this.Children[j].GetXmlName()))
                            {
                                if (node.GetNodeType() == 0)
                                    this.Children[j].AddItem(node.GetText());

                                else
                                    this.Children[j].AddItem(codec.GetSecondaryText(node));

                                // Values loaded from XML are left unmarked as assigned, unlike
                                // values stored through the setters.
                                this.Children[j].SetAssignEvenIfUsed(false);
                                break;
                            }
                        }
                    }
                }
            }
        }

        public string GetNameIdentifier()
        {
            return this.identifier.GetValue();
        }

        public void SetNameIdentifier(string name)
        {
            this.identifier.AssignValue(name);
        }
    }
}
