/*
 * Represents an employee record request. ResetFields creates thirty-seven fields and stores each
 * at a fixed array position: identity, name parts, contact data, personal and demographic details,
 * dates, notes, billing rate and a nested payroll aggregate. The name parts are also grouped into
 * a composite full name, which this class uses only through SetFullName, IsExtendedRegion and the
 * special index -1. Accessors forward to single fields or to PayrollInfo, and HandleSpecialField
 * routes several names to those accessors. PrepareFields requires some name when mode is 0, and
 * BuildFieldXml refreshes the address flag before each build.
 */
namespace QuickBooksInterop
{
    internal sealed class Employee2 : NamedRecordRequestBase
    {
        /// <summary>
        /// ResetFields replaces every field object, so any reference to a field taken before a
        /// reset still points to the old object afterwards.
        /// </summary>
        internal StringField ListId;
        internal BoolField activeFlag;
        internal CompositeNameField fullName;
        internal AddressBlock address; 
        internal StringField phone;
        internal StringField mobile;
        internal StringField pager;
        internal StringField pagerPin;
        internal StringField altPhone;
        internal StringField fax;
        internal StringField email;
        internal StringField ssn;
        internal EnumeratedIntegerField employeeType;
        internal EnumeratedIntegerField gender;
        internal DateField hiredDate;
        internal DateField releasedDate;
        internal DateField birthDate;
        internal EnumeratedIntegerField usCitizen;
        internal EnumeratedIntegerField ethnicity;
        internal EnumeratedIntegerField disabled;
        internal EnumeratedIntegerField onFile;
        internal EnumeratedIntegerField usVeteran;
        internal EnumeratedIntegerField militaryStatus;
        internal StringField disabilityDesc;
        internal StringField accountNumber;
        internal StringField timeCreated;
        internal StringField timeModified;
        internal StringField editSequence;
        internal StringField employeeName;
        internal StringField salutation;
        internal StringField firstName;
        internal StringField middleName;
        internal StringField lastName;
        internal StringField printAs;
        internal StringField notes;        
        internal StringField jobTitle;
        internal PayrollInfo payrollDetails;
        internal ListOrNameRefField billingRate;

        internal override string ElementName()
        {
            return "Employee";
        }

        protected internal override void ResetFields()
        {
            // FieldCount is set to the full length up front because the fields below are placed by
            // explicit index rather than appended. Slots 0 to 36 are all assigned further down, so
            // a new field needs both a larger array and its own index.
            Fields = new QbField[37];
            FieldCount = Fields.Length;

            ListId = new StringField(this, "", "Id", "ListID", 2, 0, 2);
            timeCreated = new StringField(this, "", "TimeCreated", "TimeCreated", 2, 2, 0);
            timeModified = new StringField(this, "", "TimeModified", "TimeModified", 2, 2, 0);
            editSequence = new StringField(this, "", "EditSequence", "EditSequence", 2, 0, 2, 16);
            employeeName = new StringField(this, "", "EmployeeName", "Name", 2, 2, 0, 41);
            activeFlag = new BoolField(this, true, "IsActive", "IsActive", 1, 1, 2);
            salutation = new StringField(this, "", "Salutation", "Salutation", 1, 1, 2, 15);
            firstName = new StringField(this, "", "FirstName", "FirstName", 1, 1, 2, 25);
            middleName = new StringField(this, "", "MiddleInitial", "MiddleName", 1, 1, 2, 5);
            lastName = new StringField(this, "", "LastName", "LastName", 1, 1, 2, 25);
            jobTitle = new StringField(this, "", "JobTitle", "JobTitle", 1, 1, 2);
            address = new AddressBlock(this, "", "Address", "EmployeeAddress", 1, 1, 2);            
            printAs = new StringField(this, "", "PrintAs", "PrintAs", 1, 1, 2, 41);
            phone = new StringField(this, "", "Phone", "Phone", 1, 1, 2, 21);
            mobile = new StringField(this, "", "Mobile", "Mobile", 1, 1, 2, 21);
            pager = new StringField(this, "", "Pager", "Pager", 1, 1, 2, 21);
            pagerPin = new StringField(this, "", "PagerPIN", "PagerPIN", 1, 1, 2, 10);
            altPhone = new StringField(this, "", "AltPhone", "AltPhone", 1, 1, 2, 21);
            fax = new StringField(this, "", "Fax", "Fax", 1, 1, 2, 21);
            ssn = new StringField(this, "", "SSN", "SSN", 1, 2, 2, 15);
            email = new StringField(this, "", "Email", "Email", 1, 1, 2, 99);

            // In every EnumeratedIntegerField in this class, the last constructor argument equals
            // the highest value later given a name. For example, it is 4 for employeeType, whose
            // names cover 1 to 4, and 7 for ethnicity.
            employeeType = new EnumeratedIntegerField(this, 0, "EmployeeType", "EmployeeType", 1, 2, 2, 4);
            gender = new EnumeratedIntegerField(this, 0, "Gender", "Gender", 1, 2, 2, 2);

            hiredDate = new DateField(this, "", "HiredDate", "HiredDate", 1, 1, 2);
            releasedDate = new DateField(this, "", "ReleasedDate", "ReleasedDate", 1, 1, 2);
            birthDate = new DateField(this, "", "BirthDate", "BirthDate", 1, 1, 2);

            usCitizen = new EnumeratedIntegerField(this, 0, "USCitizen", "USCitizen", 1, 1, 2, 2);
            ethnicity = new EnumeratedIntegerField(this, 0, "Ethnicity", "Ethnicity", 1, 1, 2, 7);
            disabled = new EnumeratedIntegerField(this, 0, "Disabled", "Disabled", 1, 1, 2, 2);
            disabilityDesc = new StringField(this, "", "DisabilityDesc", "DisabilityDesc", 1, 1, 2);
            onFile = new EnumeratedIntegerField(this, 0, "OnFile", "OnFile", 1, 1, 2, 2);
            usVeteran = new EnumeratedIntegerField(this, 0, "USVeteran", "USVeteran", 1, 1, 2, 2);
            militaryStatus = new EnumeratedIntegerField(this, 0, "MilitaryStatus", "MilitaryStatus", 1, 1, 2, 2);

            accountNumber = new StringField(this, "", "AccountNumber", "AccountNumber", 1, 1, 2, 99);

            // This line must come after the five name fields are created, because the composite is
            // built over those same objects, which Fields also holds. fullName itself is not
            // placed in Fields.
            fullName = new CompositeNameField(employeeName, salutation, firstName, middleName, lastName);

            notes = new StringField(this, "", "Notes", "Notes", 1, 1, 2);

            // The payroll aggregate creates its own children inside PayrollInfo and occupies the
            // last slot of Fields.
            payrollDetails = new PayrollInfo(this, "PayrollInfo", "EmployeePayrollInfo", 1, 1, 2);

            billingRate = new ListOrNameRefField(this, "", "BillingRate", "BillingRateRef", 1, 1, 2);

            activeFlag.SetFloatValue("3.0");
            this.hiredDate.SetFloatValue("5.0");
            this.hiredDate.SetRequired(false);
            address.SetIsEmployee(true);

            mobile.SetContactName("2.1");
            pager.SetContactName("2.1");
            pagerPin.SetContactName("2.1");
            fax.SetContactName("2.1");

            birthDate.SetContactName("2.0");
            billingRate.SetContactName("6.0");

            jobTitle.SetContactName("12.0");
            usCitizen.SetContactName("13.0");
            ethnicity.SetContactName("13.0");
            disabled.SetContactName("13.0");
            disabilityDesc.SetContactName("13.0");
            onFile.SetContactName("13.0");
            usVeteran.SetContactName("13.0");
            militaryStatus.SetContactName("13.0");

            
            ssn.SetNote("SIN");
            ssn.SetContactValue("NiNumber");
            gender.SetContactValue("Sex");

            // No enum in this class registers a name for 0. This differs from PayrollInfo's pay
            // period and time-data fields, where 0 is named NotSet.
            employeeType.SetEnumName("Regular", 1);
            employeeType.SetEnumName("Officer", 2);
            employeeType.SetEnumName("Statutory", 3);
            employeeType.SetEnumName("Owner", 4);

            gender.SetEnumName("Male", 1);
            gender.SetEnumName("Female", 2);

            usCitizen.SetEnumName("Yes", 1);
            usCitizen.SetEnumName("No", 2);

            ethnicity.SetEnumName("AmericianIndian", 1);
            ethnicity.SetEnumName("Asian", 2);
            ethnicity.SetEnumName("Black", 3);
            ethnicity.SetEnumName("Hawaiian", 4);
            ethnicity.SetEnumName("Hispanic", 5);
            ethnicity.SetEnumName("White", 6);
            ethnicity.SetEnumName("TwoOrMoreRaces", 7);

            disabled.SetEnumName("Yes", 1);
            disabled.SetEnumName("No", 2);

            onFile.SetEnumName("Yes", 1);
            onFile.SetEnumName("No", 2);

            usVeteran.SetEnumName("Yes", 1);
            usVeteran.SetEnumName("No", 2);

            militaryStatus.SetEnumName("Active", 1);
            militaryStatus.SetEnumName("Reserve", 2);

            Fields[0] = ListId;
            Fields[1] = timeCreated;
            Fields[2] = timeModified;
            Fields[3] = editSequence;
            Fields[4] = employeeName;
            Fields[5] = activeFlag;
            Fields[6] = salutation;
            Fields[7] = firstName;
            Fields[8] = middleName;
            Fields[9] = lastName;
            Fields[10] = jobTitle;
            Fields[11] = address;
            Fields[12] = printAs;
            Fields[13] = phone;
            Fields[14] = mobile;
            Fields[15] = pager;
            Fields[16] = pagerPin;
            Fields[17] = altPhone;

            Fields[18] = fax;
            Fields[19] = ssn;
            Fields[20] = email;

            Fields[21] = employeeType;
            Fields[22] = gender;
            Fields[23] = hiredDate;
            Fields[24] = releasedDate;
            Fields[25] = birthDate;

            Fields[26] = usCitizen;
            Fields[27] = ethnicity;
            Fields[28] = disabled;
            Fields[29] = disabilityDesc;
            Fields[30] = onFile;
            Fields[31] = usVeteran;
            Fields[32] = militaryStatus;
            Fields[33] = accountNumber;
            Fields[34] = notes;

            Fields[35] = billingRate;
            Fields[36] = payrollDetails;
        }

        /// <summary>
        /// Listener is set only when the session implements IConfigurable. ResetFields then builds
        /// every field, so no field exists before construction finishes.
        /// </summary>
        public Employee2(object session, object owner) : base(owner)
        {
            if (session is IConfigurable)
                base.Listener = (IConfigurable)session;

            ResetFields();
        }

        #region Accessors
        /// <summary>
        /// Each accessor below reads or writes one field or forwards to PayrollInfo. Enumerated
        /// getters return the stored integer, and enumerated setters store it through AssignInt.
        /// </summary>
        public string GetMessageHeader()
        {
            return ListId.GetValue();
        }

        public bool ParseConnectionString()
        {
            return activeFlag.GetFlag();
        }

        public void SetIsActive(bool value)
        {
            activeFlag.SetFlagAndMark(value);
        }

        public string GetNotes()
        {
            return notes.GetValue();
        }

        /// <summary>
        /// Reads the name assembled by the composite from the name parts.
        /// </summary>
        public string IsExtendedRegion()
        {
            return fullName.GetFullName();
        }

        public string IsQbpos()
        {
            return jobTitle.GetValue();
        }

        public string GetQbXmlVersion()
        {
            // Returns the whole address aggregate rendered as XML text, not a single value.
            return address.BuildXmlText();
        }

        public string GetPhone()
        {
            return phone.GetValue();
        }

        public string HasConnectionInfo()
        {
            return altPhone.GetValue();
        }

        public string GetSsn()
        {
            return ssn.GetValue();
        }

        public string GetOutgoingXml()
        {
            return email.GetValue();
        }

        /// <summary>
        /// Returns the employee type as an integer; names are registered for 1 to 4.
        /// </summary>
        public int BuildExportXml()
        {
            return employeeType.GetCurrentValue();
        }

        public int BuildIncludeRetElements()
        {
            return gender.GetCurrentValue();
        }

        public string GetMessageEnd()
        {
            return hiredDate.GetValue();
        }

        public string ModOpen()
        {
            return releasedDate.GetValue();
        }

        public string GetXElement()
        {
            return accountNumber.GetValue();
        }

        public int GetUsCitizen()
        {
            return usCitizen.GetCurrentValue();
        }

        public int GetEthnicity()
        {
            return ethnicity.GetCurrentValue();
        }

        public int GetDisabled()
        {
            return disabled.GetCurrentValue();
        }

        public string NameQuerySuffix()
        {
            return disabilityDesc.GetValue();
        }

        public int GetOnFile()
        {
            return onFile.GetCurrentValue();
        }

        public int GetUsVeteran()
        {
            return usVeteran.GetCurrentValue();
        }

        public int GetMilitaryStatus()
        {
            return militaryStatus.GetCurrentValue();
        }

        /// <summary>
        /// Stores the notes text.
        /// </summary>
        public void IsVersionSupported(string value)
        {
            notes.SetValue(value);
        }

        public void SetFullName(string value)
        {
            // Resets the composite and parses the whole string into it, instead of setting a
            // single name part.
            fullName.ResetAndParse(value);
        }

        public void SetJobTitle(string value)
        {
            jobTitle.SetValue(value);
        }

        public void ImportXml(string value)
        {
            // Loads the address from an XML fragment rather than from a single value.
            address.SetFromXmlText(value);
        }

        public void SetPhone(string value)
        {
            phone.SetValue(value);
        }

        public void FindFieldIndex(string value)
        {
            altPhone.SetValue(value);
        }

        public void IsVersionCompatible(string value)
        {
            ssn.SetValue(value);
        }

        public void SetEmail(string value)
        {
            email.SetValue(value);
        }

        /// <summary>
        /// The registered employee type names are Regular 1, Officer 2, Statutory 3 and Owner 4.
        /// </summary>
        public void SetEmployeeType(int value)
        {
            employeeType.AssignInt(value);
        }

        /// <summary>
        /// The gender names registered above are Male 1 and Female 2.
        /// </summary>
        public void SetGender(int value)
        {
            gender.AssignInt(value);
        }

        public void CheckSupported(string value)
        {
            hiredDate.SetValue(value);
        }

        public void BuildGetQuery(string value)
        {
            releasedDate.SetValue(value);
        }
        
        public void SetAccountNumber(string value)
        {
            accountNumber.SetValue(value);
        }

        /// <summary>
        /// usCitizen, disabled, onFile and usVeteran all use 1 for Yes and 2 for No. militaryStatus
        /// uses 1 for Active and 2 for Reserve.
        /// </summary>
        public void SetUsCitizen(int value)
        {
            usCitizen.AssignInt(value);
        }

        public void SetEthnicity(int value)
        {
            ethnicity.AssignInt(value);
        }

        public void SetDisabled(int value)
        {
            disabled.AssignInt(value);
        }

        public void SetDisabilityDesc(string value)
        {
            disabilityDesc.SetValue(value);
        }

        public void SetOnFile(int value)
        {
            onFile.AssignInt(value);
        }

        public void SetUsVeteran(int value)
        {
            usVeteran.AssignInt(value);
        }

        public void SetMilitaryStatus(int value)
        {
            militaryStatus.AssignInt(value);
        }

        /// <summary>
        /// Pay period, payroll class and time-data values live in PayrollInfo, and these methods
        /// forward to it.
        /// </summary>
        public int GetPayPeriod()
        {
            return payrollDetails.GetPayPeriod();
        }

        public string GetPayrollClassRef()
        {
            return payrollDetails.GetLine2();
        }

        public string GetPayrollClassName()
        {
            return payrollDetails.GetPayrollClassName();
        }

        /// <summary>
        /// Reads PayrollInfo.BuildXmlText, which returns the time-data enum value.
        /// </summary>
        public int GetUseTimeDataFlag()
        {
            return payrollDetails.BuildXmlText();
        }

        /// <summary>
        /// PayrollInfo registers pay-period names for 0 to 7, with 0 as NotSet.
        /// </summary>
        public void SetPayPeriod(int value)
        {
            payrollDetails.SetPayPeriod(value);
        }

        public void SetPayrollClassRef(string value)
        {
            payrollDetails.SetPayrollClassRef(value);
        }

        public void SetPayrollClassName(string value)
        {
            payrollDetails.SetPayrollClassName(value);
        }

        /// <summary>
        /// The PayrollInfo setter also sets the tri-state IsUsingTimeData field. For 0 it
        /// additionally switches off that field's SetAssignEvenIfUsed setting.
        /// </summary>
        public void SetUseTimeDataFlag(int value)
        {
            payrollDetails.SetUseTimeDataFlag(value);
        }

        public void SetSickHours(HoursAccrual value)
        {
            // Replaces the payroll aggregate's sick-hours object with the caller's object, then
            // calls SetLine2 with "SickHours" on it. A null argument throws NullReferenceException
            // at that call.
            payrollDetails.sickHours = value;
            payrollDetails.sickHours.SetLine2("SickHours");
        }

        public void SetVacationHours(HoursAccrual value)
        {
            payrollDetails.vacationHours = value;
            payrollDetails.vacationHours.SetLine2("VacationHours");
        }

        /// <summary>
        /// ClearEarningsIfSet empties this same collection, so changes made to it affect the
        /// payroll aggregate.
        /// </summary>
        public ItemList GetEarningsList()
        {
            return payrollDetails.GetEarningsList();
        }

        /// <summary>
        /// Returns the payroll sick-hours object itself, which is the one SetSickHours installs.
        /// </summary>
        public HoursAccrual GetSickHours()
        {
            return payrollDetails.sickHours;
        }

        /// <summary>
        /// Returns the payroll vacation-hours object itself.
        /// </summary>
        public HoursAccrual ResetRequestState()
        {
            return payrollDetails.vacationHours;
        }

        #endregion

        /// <summary>
        /// Each matched name is handled in both directions. A get returns the value as text, and a
        /// set stores the reader's value and then falls through to return an empty string. Integer
        /// fields come back as decimal text, so a USCitizen value of 2 gives "2". Unmatched names
        /// go to the base handler.
        /// </summary>
        protected internal override string HandleSpecialField(RequestReader reader)
        {
            // A set calls ClearEarningsIfSet, which acts only when given true. A get returns
            // "True" or "False" from HasEarnings, which reports the clear-earnings flag whenever
            // the earnings list exists.
            if (reader.Matches("ClearEarningsFlag"))
            {
                if (!reader.IsGet())
                    payrollDetails.ClearEarningsIfSet(reader.GetBool());
                else
                    return (payrollDetails.HasEarnings() ? "True" : "False");
            }
            else if (reader.Matches("JobTitle"))
            {
                // JobTitle is routed through SetJobTitle and IsQbpos, which write and read the
                // same jobTitle field.
                if (!reader.IsGet())
                    SetJobTitle(reader.GetValue());
                else
                    return IsQbpos();
            }
            else if (reader.Matches("USCitizen"))
            {
                if (reader.IsGet())
                    return (GetUsCitizen().ToString() ?? "");
                SetUsCitizen(reader.GetInt());
            }
            else if (reader.Matches("Ethnicity"))
            {
                if (reader.IsGet())
                    return (GetEthnicity().ToString() ?? "");
                SetEthnicity(reader.GetInt());
            }
            else if (reader.Matches("Disabled"))
            {
                if (reader.IsGet())
                    return (GetDisabled().ToString() ?? "");
                SetDisabled(reader.GetInt());
            }
            else if (reader.Matches("DisabilityDesc"))
            {
                // DisabilityDesc is text, so it is returned and stored as a string rather than
                // through GetInt.
                if (reader.IsGet())
                    return NameQuerySuffix();
                SetDisabilityDesc(reader.GetValue());
            }
            else if (reader.Matches("OnFile"))
            {
                if (reader.IsGet())
                    return (GetOnFile().ToString() ?? "");
                SetOnFile(reader.GetInt());
            }
            else if (reader.Matches("USVeteran"))
            {
                if (reader.IsGet())
                    return (GetUsVeteran().ToString() ?? "");
                SetUsVeteran(reader.GetInt());
            }
            else if (reader.Matches("MilitaryStatus"))
            {
                if (reader.IsGet())
                    return (GetMilitaryStatus().ToString() ?? "");
                SetMilitaryStatus(reader.GetInt());
            }
            else
                return base.HandleSpecialField(reader);
            return "";
        }
        protected internal override void PrepareFields(int mode)
        {
            // A name is required only when mode is 0. Either the employee name field or one of the
            // salutation, first, middle or last name fields must hold a value, otherwise status
            // 201 is thrown. For example, a record with only a last name set passes, and one with
            // no name part set throws.
            if (mode == 0)
                if (!employeeName.HasItems())
                    if (!salutation.HasItems() && !firstName.HasItems() && !middleName.HasItems() && !lastName.HasItems())
                        throw new QbStatusException(201, "You must specify an employee name.");
            return;
        }

 
        /// <summary>
        /// Index -1 is the composite name and passes the value to the composite's
        /// SetAllStatusWithFull. Any other index throws status 902 with the index in the message.
        /// </summary>
        protected internal override void SetSpecialValue(int index, int value)
        {
            switch (index)
            {
                case -1:
                    fullName.SetAllStatusWithFull(value);
                    break;
                default:
                    throw new QbStatusException(902, "Invalid field index " + index);
            }
            return;
        }

        protected internal override string GetFieldName(int index)
        {
            // Mirrors SetSpecialValue: -1 is named Name, and every other index is named Unknown
            // rather than throwing.
            switch (index)
            {
                case -1:
                    return "Name";
                default:
                    return "Unknown";
            }
        }

        /// <summary>
        /// The name is returned unchanged, with no formatting applied.
        /// </summary>
        internal override string FormatFullName(string name)
        {
            return name;
        }

        protected internal override string BuildFieldXml(int mode)
        {
            // The force flag is recomputed from the base HasConnectionInfo on every build, before
            // the base builder runs. The base. prefix is required because this class's own
            // HasConnectionInfo returns the alternate phone.
            address.SetForceFullAddress(base.HasConnectionInfo());
            return base.BuildFieldXml(mode);
        }
    }
}
