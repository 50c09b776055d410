/*
 * Groups an employee's payroll settings into one composite: pay period, payroll class, a
 * clear-earnings flag, the earnings list, two time-data fields and the sick and vacation accrual
 * aggregates. Employee2 creates one instance and forwards its payroll accessors here. When
 * parsing, the base class fills the ordinary children, and the earnings list loads from a
 * separately parsed copy of the same XML. When building, the two accrual aggregates are attached
 * to a parent only while the text is produced.
 */
namespace QuickBooksInterop
{
    using System.Web;
    using System.Security.Cryptography;

    internal sealed class PayrollInfo : CompositeField
    {
        internal EnumeratedIntegerField payPeriod;
        internal ListOrNameRefField payrollClass;
        internal BoolField clearEarnings;
        internal EarningsList earnings;
        internal EnumeratedIntegerField useTimeDataFlag;
        internal TriStateBoolField isUsingTimeData;
        internal HoursAccrual sickHours;
        internal HoursAccrual vacationHours;

        internal PayrollInfo(object owner, string name, string xmlName, int addMode, int modMode, int retMode) : base(owner, name, xmlName, addMode, modMode, retMode)
        {
            payPeriod = new EnumeratedIntegerField(owner, 0, "PayPeriod", "PayPeriod", 1, 0, 2, 7);
            payrollClass = new ListOrNameRefField(owner, "", "PayrollClass", "ClassRef", 1, 1, 2);
            clearEarnings = new BoolField(owner, false, "ClearEarnings", "ClearEarnings", 2, 1, 2);
            earnings = new EarningsList(owner, "Earnings", "", "Earnings", "", 1, 1, 2);

            useTimeDataFlag = new EnumeratedIntegerField(owner, 0, "UseTimeDataToCreatePaychecks", "UseTimeDataToCreatePaychecks", 1, 1, 2, 2);

            // Unlike the other children, the accrual aggregates are created with no owner. They
            // get a parent only inside BuildText.
            sickHours = new HoursAccrual(null, "SickHours", "SickHours", 1, 1, 2);
            vacationHours = new HoursAccrual(null, "VacationHours", "VacationHours", 1, 1, 2);

            isUsingTimeData = new TriStateBoolField(owner, 0, "IsUsingTimeDataToCreatePaychecks", "IsUsingTimeDataToCreatePaychecks", 1, 1, 2);

            // The array is sized for the eight children assigned below. isUsingTimeData comes
            // before useTimeDataFlag in this order even though it is created later.
            base.Children = new QbField[8];

            base.ChildCount = 0;
            base.Children[base.ChildCount++] = payPeriod;
            base.Children[base.ChildCount++] = payrollClass;
            base.Children[base.ChildCount++] = clearEarnings;
            base.Children[base.ChildCount++] = earnings;
            base.Children[base.ChildCount++] = isUsingTimeData;
            base.Children[base.ChildCount++] = useTimeDataFlag;
            base.Children[base.ChildCount++] = sickHours;
            base.Children[base.ChildCount++] = vacationHours;

            SetContactName("2.0");
            GetDefaultShipTo();

            isUsingTimeData.SetFromDecimalHours("2.1");

            useTimeDataFlag.SetContactName("3.0");
            // Both payroll enums here name 0 as NotSet. The last constructor argument of each, 2
            // and 7, equals its highest named value.
            useTimeDataFlag.SetEnumName("NotSet", 0);
            useTimeDataFlag.SetEnumName("UseTimeData", 1);
            useTimeDataFlag.SetEnumName("DoNotUseTimeData", 2);

            payPeriod.SetEnumName("NotSet", 0);
            payPeriod.SetEnumName("Daily", 1);
            payPeriod.SetEnumName("Weekly", 2);
            payPeriod.SetEnumName("Biweekly", 3);
            payPeriod.SetEnumName("Semimonthly", 4);
            payPeriod.SetEnumName("Monthly", 5);
            payPeriod.SetEnumName("Quarterly", 6);
            payPeriod.SetEnumName("Yearly", 7);

        }

        internal override  void AddItem(string xmlText)
        {
            base.AddItem(xmlText);
            // The fragment is wrapped in a single DummyTag root, so XML holding several sibling
            // elements, such as repeated Earnings, parses as one document. The earnings list then
            // loads its entries from that parse.
            XmlTextCodec codec = new XmlTextCodec();
            codec.Dq(true);
            codec.Parse("<DummyTag>" + xmlText + "</DummyTag>");
            earnings.LoadFromResponse(codec);
        }

        internal ItemList GetEarningsList()
        {
            return earnings.GetItems();
        }

        internal int GetPayPeriod()
        {
            return payPeriod.GetCurrentValue();
        }

        internal string GetLine2()
        {
            return payrollClass.GetListId();
        }

        internal string GetPayrollClassName()
        {
            return payrollClass.GetFullName();
        }
        internal int BuildXmlText()
        {
            return useTimeDataFlag.GetCurrentValue();
        }

        internal bool IsSimplified()
        {
            return clearEarnings.GetFlag();
        }

        internal void SetPayPeriod(int value)
        {
            payPeriod.AssignInt(value);
        }

        internal void SetPayrollClassRef(string value)
        {
            payrollClass.SetListId(value);
        }

        internal void SetPayrollClassName(string value)
        {
            payrollClass.SetFullName(value);
        }

        /// <summary>
        /// The enum and the tri-state field receive the same integer, so they stay in step. For
        /// example, 1 sets both to 1, while 0 also switches off the tri-state's SetAssignEvenIfUsed
        /// setting.
        /// </summary>
        internal void SetUseTimeDataFlag(int value)
        {
            useTimeDataFlag.AssignInt(value);
            isUsingTimeData.SetState(value);
            if (value == 0)
            {
                isUsingTimeData.SetAssignEvenIfUsed(false);
            }
        }
        internal void SetClearEarnings(bool value)
        {
            clearEarnings.SetFlag(value);
        }

        /// <summary>
        /// Returns false when there is no earnings list; otherwise returns the clear-earnings flag
        /// through IsSimplified.
        /// </summary>
        public bool HasEarnings()
        {
            if (earnings == null)
                return false;
            return IsSimplified();
        }

        public void ClearEarningsIfSet(bool clear)
        {
            // Only a true argument does anything: it sets the clear-earnings flag and empties the
            // earnings list. False leaves both unchanged, so this method never clears the flag.
            if (clear && earnings != null)
            {
                SetClearEarnings(true);
                earnings.GetItems().Clear();
            }
        }

        public override  string GetOpenModTag()
        {
            // Builds the modify tag from the XML name. With EmployeePayrollInfo, the name
            // Employee2 passes, the result is <EmployeePayrollInfoMod>.
            return "<" + GetXmlName() + "Mod>";
        }

        public override  string GetCloseModTag()
        {
            return "</" + GetXmlName() + "Mod>";
        }

        internal override  string BuildText()
        {
            // Both accrual aggregates are given IsAssembly() as their parent only for the base
            // build, and are reset to null right after, matching the null owner they were created
            // with. The null checks skip an aggregate that is absent.
            if (sickHours != null)
                sickHours.SetParent(IsAssembly());
            if (vacationHours != null)
                vacationHours.SetParent(IsAssembly());
            string text = base.BuildText();
            if (sickHours != null)
                sickHours.SetParent(null);
            if (vacationHours != null)
                vacationHours.SetParent(null);
            return text;
        }

        internal override bool HasPendingChildren()
        {
            // Returns true as soon as any of the eight children reports pending children, and
            // false when none of them does.
            for (int i = 0; i < base.ChildCount; i++)
                if (base.Children[i].HasPendingChildren())
                    return true;
            return false;
        }
    }
}
