/*
 * Turns parsed tachograph records into displayable rows by reflection over their public instance
 * fields. ICollectionToDataTable builds one DataTable column per field, and DataModelToList builds
 * one description/value pair per field. Both split composite fields such as serial numbers and
 * card numbers into several entries, naming them by substituting part of the field name. Each cell
 * becomes a TableItem and each pair a DescriptionValue, whose constructors pick a formatter from
 * the column name or the value's type. The small static classes at the end map codes to localized
 * text by building resource keys, and return null when a key is absent.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Data;
using System.Text.RegularExpressions;
using System.Reflection;
using System.ComponentModel;
using System.Windows.Forms;
using Valnenix.Files;
using Valnenix.System;
using ProSys.Utilities;

namespace TachoFileViewer
{
  static class TableDetail
  {
    #region Public methods

    /// <summary>
    /// Columns and cell values come from two passes over the same fields array, so the column order
    /// and the index counter in the row loop must stay in step. A case added to one pass needs the
    /// same case, in the same order and count, in the other.
    /// </summary>
    static public DataTable ICollectionToDataTable<T>(ICollection<T> collection)
    {
      DataTable returnValue = new DataTable();

      // Figure out the fields
      // Note: the fields are taken from the type, so even if the collection is empty,
      //       the columns can still be created.
      Type t = typeof(T);
      FieldInfo[] fields = t.GetFields(BindingFlags.Public | BindingFlags.Instance);

      // Convert the fields into columns
      foreach (FieldInfo field in fields)
      {
        if (field.FieldType == typeof(ExtendedSerialNumber))
        {
          returnValue.Columns.Add(field.Name, typeof(TableItem));
          // For a field named vuSerialNumber this adds vuMonthYear, vuType and vuManufacturerCode.
          // The replacement is case-sensitive, so a name without SerialNumber yields the same
          // column name again and Columns.Add throws on the duplicate.
          returnValue.Columns.Add(field.Name.Replace("SerialNumber", "MonthYear"), typeof(TableItem));
          returnValue.Columns.Add(field.Name.Replace("SerialNumber", "Type"), typeof(TableItem));
          returnValue.Columns.Add(field.Name.Replace("SerialNumber", "ManufacturerCode"), typeof(TableItem));
        }
        else if (field.FieldType == typeof(FullCardNumber))
        {
          // The card type and member state come before the number column itself; for
          // driverCardNumber the three columns are driverCardType, driverIssuingMemberState and
          // driverCardNumber.
          returnValue.Columns.Add(field.Name.Replace("CardNumber", "CardType"), typeof(TableItem));
          returnValue.Columns.Add(field.Name.Replace("CardNumber", "IssuingMemberState"), typeof(TableItem));
          returnValue.Columns.Add(field.Name, typeof(TableItem));
        }
        else if (field.FieldType == typeof(FullCardNumberAndGeneration))
        {
          // For fullCardNumberAndGeneration the four columns are fullCardType,
          // fullIssuingMemberState, fullCardNumber and fullGeneration.
          returnValue.Columns.Add(field.Name.Replace("CardNumberAndGeneration", "CardType"), typeof(TableItem));
          returnValue.Columns.Add(field.Name.Replace("CardNumberAndGeneration", "IssuingMemberState"), typeof(TableItem));
          returnValue.Columns.Add(field.Name.Replace("CardNumberAndGeneration", "CardNumber"), typeof(TableItem));
          returnValue.Columns.Add(field.Name.Replace("CardNumberAndGeneration", "Generation"), typeof(TableItem));
        }
        else if (field.FieldType == typeof(SealDataCard))
        {
          // These names are fixed rather than taken from the field, so a type can map only one
          // SealDataCard field.
          returnValue.Columns.Add("noOfSealRecords", typeof(TableItem));
          returnValue.Columns.Add("sealRecords", typeof(TableItem));
        }
        else
        {
          returnValue.Columns.Add(field.Name, typeof(TableItem));
        }
      }

      // Fill the rows with values
      foreach (T dataRow in collection)
      {
        DataRow row = returnValue.NewRow();

        // Now add the values
        int index = 0;
        foreach (FieldInfo field in fields)
        {
          if (field.FieldType == typeof(ExtendedSerialNumber))
          {
            ExtendedSerialNumber serialNumber = (ExtendedSerialNumber)field.GetValue(dataRow);
            // Each TableItem gets the same name as its column, and that name selects its
            // formatter; for example, the SerialNumber and MonthYear names blank out all-FF
            // values.
            row[index++] = new TableItem(field.Name, serialNumber.serialNumber);
            row[index++] = new TableItem(field.Name.Replace("SerialNumber", "MonthYear"), serialNumber.monthYear);
            row[index++] = new TableItem(field.Name.Replace("SerialNumber", "Type"), serialNumber.type);
            row[index++] = new TableItem(field.Name.Replace("SerialNumber", "ManufacturerCode"), serialNumber.manufacturerCode);
          }
          else if (field.FieldType == typeof(FullCardNumber))
          {
            FullCardNumber fullCardNumber = (FullCardNumber)field.GetValue(dataRow);
            // An unset card fills its columns with TableItem("", ""), which matches no formatter
            // and ends as an empty cell. The blank cells still advance index, so later fields stay
            // aligned.
            if (FullCardNumber.IsNullCard(fullCardNumber))
            {
              row[index++] = new TableItem("", "");
              row[index++] = new TableItem("", "");
              row[index++] = new TableItem("", "");
            }
            else
            {
              row[index++] = new TableItem(field.Name.Replace("CardNumber", "CardType"), fullCardNumber.cardType);
              row[index++] = new TableItem(field.Name.Replace("CardNumber", "IssuingMemberState"), fullCardNumber.cardIssuingMemberState);
              row[index++] = new TableItem(field.Name, fullCardNumber.cardNumber);
            }
          }
          else if (field.FieldType == typeof(FullCardNumberAndGeneration))
          {
            FullCardNumberAndGeneration cardDriving = (FullCardNumberAndGeneration)field.GetValue(dataRow);
            if (FullCardNumberAndGeneration.IsNullCard(cardDriving))
            {
              row[index++] = new TableItem("", "");
              row[index++] = new TableItem("", "");
              row[index++] = new TableItem("", "");
              row[index++] = new TableItem("", "");
            }
            else
            {
              row[index++] = new TableItem(field.Name.Replace("CardNumberAndGeneration", "CardType"), cardDriving.cardType);
              row[index++] = new TableItem(field.Name.Replace("CardNumberAndGeneration", "IssuingMemberState"), cardDriving.cardIssuingMemberState);
              row[index++] = new TableItem(field.Name.Replace("CardNumberAndGeneration", "CardNumber"), cardDriving.cardNumber);
              row[index++] = new TableItem(field.Name.Replace("CardNumberAndGeneration", "Generation"), cardDriving.generation);
            }
          }
          else if (field.FieldType == typeof(SealDataCard))
          {
            SealDataCard sealDataCard = (SealDataCard)field.GetValue(dataRow);
            // TableItem blanks noOfSealRecords when it is 255 and renders the record array as one
            // joined text.
            row[index++] = new TableItem("noOfSealRecords", sealDataCard.noOfSealRecords);
            row[index++] = new TableItem("sealRecords", sealDataCard.sealRecords);
          }
          else
          {
            // Every other field goes in as its raw value, formatted by TableItem from the field
            // name or the value's type.
            row[index++] = new TableItem(field.Name, field.GetValue(dataRow));
          }
        }
        returnValue.Rows.Add(row);
      }
      return returnValue;
    }

    /// <summary>
    /// Flattens one record into description/value pairs using the same name substitutions as
    /// ICollectionToDataTable. It has no null-card blanking and no SealDataCard split, so such
    /// values go straight to DescriptionValue.
    /// </summary>
    static public List<DescriptionValue> DataModelToList(DataModel model)
    {
      List<DescriptionValue> returnValue = new List<DescriptionValue>();

      // Convert the fields into rows
      foreach (FieldInfo field in model.GetType().GetFields(BindingFlags.Public | BindingFlags.Instance))
      {
        if (field.FieldType == typeof(ExtendedSerialNumber))
        {
          ExtendedSerialNumber serialNumber = (ExtendedSerialNumber)field.GetValue(model);
          returnValue.Add(new DescriptionValue(field.Name, serialNumber.serialNumber));
          returnValue.Add(new DescriptionValue(field.Name.Replace("SerialNumber", "MonthYear"), serialNumber.monthYear));
          returnValue.Add(new DescriptionValue(field.Name.Replace("SerialNumber", "Type"), serialNumber.type));
          returnValue.Add(new DescriptionValue(field.Name.Replace("SerialNumber", "ManufacturerCode"), serialNumber.manufacturerCode));
        }
        else if (field.FieldType == typeof(FullCardNumber))
        {
          FullCardNumber fullCardNumber = (FullCardNumber)field.GetValue(model);
          returnValue.Add(new DescriptionValue(field.Name.Replace("CardNumber", "CardType"), fullCardNumber.cardType));
          returnValue.Add(new DescriptionValue(field.Name.Replace("CardNumber", "IssuingMemberState"), fullCardNumber.cardIssuingMemberState));
          returnValue.Add(new DescriptionValue(field.Name, fullCardNumber.cardNumber));
        }
        else if (field.FieldType == typeof(FullCardNumberAndGeneration))
        {
          FullCardNumberAndGeneration cardDriving = (FullCardNumberAndGeneration)field.GetValue(model);
          returnValue.Add(new DescriptionValue(field.Name.Replace("CardNumberAndGeneration", "CardType"), cardDriving.cardType));
          returnValue.Add(new DescriptionValue(field.Name.Replace("CardNumberAndGeneration", "IssuingMemberState"), cardDriving.cardIssuingMemberState));
          returnValue.Add(new DescriptionValue(field.Name.Replace("CardNumberAndGeneration", "CardNumber"), cardDriving.cardNumber));
          returnValue.Add(new DescriptionValue(field.Name.Replace("CardNumberAndGeneration", "Generation"), cardDriving.generation));
        }
        else
        {
          returnValue.Add(new DescriptionValue(field.Name, field.GetValue(model)));
        }
      }
      return returnValue;
    }

    #endregion
  }

  /// <summary>
  /// Description/value pair for display: Description and Value appear under lowercase headers, and
  /// [Browsable(false)] keeps RawValue out of bound views.
  /// </summary>
  class DescriptionValue
  {
    public DescriptionValue(string description, object value)
    {
      this.Description = description;
      this.RawValue = value;

      // Checks run in order and the first match wins, with name-based checks ahead of type-based
      // ones. Nation fields must hold a boxed byte, since the cast unboxes and throws for any
      // other type.
      if (Regex.IsMatch(description, @"\w*IssuingMemberState\b") || Regex.IsMatch(description, @"\w*IssuingNation\b") || Regex.IsMatch(description, @"\w*RegistrationNation\b"))
      {
        Value = NationCodes.ToNationDescription((byte)value);
        return;
      }
      if (Regex.IsMatch(description, @"\w*manufacturerCode\b", RegexOptions.IgnoreCase))
      {
        // X2 gives two upper-case hex digits, so 10 becomes "0A H".
        Value = string.Format("{0:X2} H", value);
        return;
      }
      if (description == "controlType")
      {
        List<string> arguments = new List<string>();
        // Only the top five bits are read, each adding one label. For example, 0xC0 gives the
        // CardDownload and VUDownload texts joined by ", ", and a value with none of these bits
        // gives an empty string.
        if (((byte)value & 0x80) == 0x80)
          arguments.Add(Properties.ControlType.CardDownload);
        if (((byte)value & 0x40) == 0x40)
          arguments.Add(Properties.ControlType.VUDownload);
        if (((byte)value & 0x20) == 0x20)
          arguments.Add(Properties.ControlType.Print);
        if (((byte)value & 0x10) == 0x10)
          arguments.Add(Properties.ControlType.Display);
        if (((byte)value & 0x08) == 0x08)
          arguments.Add(Properties.ControlType.RoadsideCalibrationCheck);

        Value = String.Join(", ", arguments.ToArray());
        return;
      }
      // Enum values are matched by type; VUAbility is passed on as its integer value.
      if (value is Valnenix.Files.VUAbility)
      {
        Value = VUAbility.ToString((int)value);
        return;
      }
      if (value is Valnenix.Files.EquipmentType)
      {
        Value = EquipmentType.ToString((Valnenix.Files.EquipmentType)value);
        return;
      }
      if (value is Valnenix.Files.InsertedCardType)
      {
        Value = InsertedCardType.ToString((Valnenix.Files.InsertedCardType)value);
        return;
      }
      // Anything unmatched shows its own text; a null value throws here.
      Value = value.ToString();
    }

    [DisplayName("description")]
    public string Description { get; set; }

    [DisplayName("value")]
    public string Value { get; set; }

    [Browsable(false)]
    public object RawValue { get; set; }
  }

  /// <summary>
  /// Grid cell that keeps the raw field value alongside a display string chosen from the column
  /// name, falling back to the value's type.
  /// </summary>
  class TableItem
  {
    public TableItem(string columnName, object value)
    {
      this.RawValue = value;

      // Same nation rule as DescriptionValue, plus PeriodCountry columns. The \b anchors the
      // suffix at the end of a word, so vehicleRegistrationNation matches but a name continuing
      // after the suffix does not.
      if (Regex.IsMatch(columnName, @"\w*IssuingMemberState\b") || Regex.IsMatch(columnName, @"\w*IssuingNation\b") || Regex.IsMatch(columnName, @"\w*RegistrationNation\b") || Regex.IsMatch(columnName, @"\w*PeriodCountry\b"))
      {
        Value = NationCodes.ToNationDescription((byte)value);
        return;
      }
      if (Regex.IsMatch(columnName, @"\w*PeriodRegion\b"))
      {
        Value = RegionCodes.ToRegionDescription((byte)value);
        return;
      }
      if (columnName == "eventType" || columnName == "faultType")
      {
        Value = EventFaultType.ToString((byte)value);
        return;
      }
      if (columnName == "eventRecordPurpose" || columnName == "faultRecordPurpose")
      {
        Value = EventFaultRecordPurpose.ToString((byte)value);
        return;
      }
      if (columnName == "entryTypeDailyWorkPeriod")
      {
        Value = EntryTypeDailyWorkPeriod.ToString((byte)value);
        return;
      }
      if (Regex.IsMatch(columnName, @"\w*manufacturerCode\b", RegexOptions.IgnoreCase))
      {
        // A manufacturer code of 255 is treated as unset and shown blank; other values become hex
        // text such as "0A H".
        if ((byte)value == 255)
        {
          Value = "";
          return;
        }
        Value = string.Format("{0:X2} H", value);
        return;
      }
      if (columnName == "activityRecordDate" || columnName == "date")
      {
        // The column name alone decides that the value is a TimeReal; a value of another type
        // throws on the cast.
        Value = ((TimeReal)value).ToString("d");
        return;
      }
      if (columnName == "time")
      {
        Value = ((TimeReal)value).ToString("HH:mm");
        return;
      }
      if (columnName == "controlType")
      {
        List<string> arguments = new List<string>();
        if (((byte)value & 0x80) == 0x80)
          arguments.Add(Properties.ControlType.CardDownload);
        if (((byte)value & 0x40) == 0x40)
          arguments.Add(Properties.ControlType.VUDownload);
        if (((byte)value & 0x20) == 0x20)
          arguments.Add(Properties.ControlType.Print);
        if (((byte)value & 0x10) == 0x10)
          arguments.Add(Properties.ControlType.Display);
        if (((byte)value & 0x08) == 0x08)
          arguments.Add(Properties.ControlType.RoadsideCalibrationCheck);

        Value = String.Join(", ", arguments.ToArray());
        return;
      }
      if (columnName == "speedsPerSecond" || columnName == "speedsRecorded")
      {
        // Each position of the byte array becomes one number, joined with ", "; an empty array
        // gives an empty string.
        var byteArray = new ByteArray((byte[])value);
        var values = new string[byteArray.Length];
        for (int i = 0; i < byteArray.Length; i++)
          values[i] = byteArray.ToUInt32(i, 1).ToString();
        Value = String.Join(", ", values);
        return;
      }
      // For card seal arrays, NoSealFitted shows only its label, and an equipment type of 255
      // gives a null entry that Join renders as nothing. Any other record shows its type,
      // manufacturer code and identifier.
      if (value.GetType().IsArray && value.GetType().GetElementType() == typeof(SealRecord))
      {
        var sealRecords = (SealRecord[])value;
        var descriptions = new string[sealRecords.Length];
        for (int i = 0; i < sealRecords.Length; i++)
        {
          if (sealRecords[i].equipmentType == Valnenix.Files.EquipmentType.NoSealFitted)
            descriptions[i] = EquipmentType.ToString(sealRecords[i].equipmentType);
          else if ((byte)sealRecords[i].equipmentType == 255)
            descriptions[i] = null;
          else
            descriptions[i] = string.Format("{0}, {1}, {2}", EquipmentType.ToString(sealRecords[i].equipmentType), sealRecords[i].manufacturerCode, sealRecords[i].sealIdentifier);
        }
        Value = String.Join("; ", descriptions);
        // Five unset records join to four separators, "; ; ; ; ", which is collapsed to a blank
        // cell; other counts of unset records keep their separators.
        Value = (Value == "; ; ; ; " ? "" : Value);
        return;
      }
      // The VU seal list has no 255 case, so every record is described.
      if (value is SealDataVu)
      {
        SealRecord[] sealRecords = ((SealDataVu)value).sealRecords;
        string[] descriptions = new string[sealRecords.Length];
        for (int i = 0; i < sealRecords.Length; i++)
        {
          if (sealRecords[i].equipmentType == Valnenix.Files.EquipmentType.NoSealFitted)
            descriptions[i] = EquipmentType.ToString(sealRecords[i].equipmentType);
          else
            descriptions[i] = string.Format("{0}, {1}, {2}", EquipmentType.ToString(sealRecords[i].equipmentType), sealRecords[i].manufacturerCode, sealRecords[i].sealIdentifier);
        }
        Value = String.Join("; ", descriptions);
        return;
      }
      if (value is Valnenix.Files.CalibrationPurpose)
      {
        Value = CalibrationPurpose.ToString((int)value);
        return;
      }
      if (value is Valnenix.Files.SpecificConditionType)
      {
        Value = SpecificConditionType.ToString((int)value);
        return;
      }
      if (value is Valnenix.Files.VUAbility)
      {
        Value = VUAbility.ToString((int)value);
        return;
      }
      if (value is Valnenix.Files.EquipmentType)
      {
        Value = EquipmentType.ToString((Valnenix.Files.EquipmentType)value);
        return;
      }
      // These four types share one lookup whose key is the type name, an underscore and the
      // value's text.
      if (value is Slot || value is DrivingStatus || value is CardStatus || value is Activity)
      {
        Value = Activities.ToString(value);
        return;
      }
      if (value is Valnenix.Files.ManualInput)
      {
        Value = ManualInput.ToString(value);
        return;
      }

      // FFs could be null or wrong ...
      if (new string[] { "vehicleOdometerBegin", "vehicleOdometerEnd", "vehicleOdometerValueAtInsertion", "vehicleOdometerValueAtWithdrawal", "oldOdometerValue", "newOdometerValue" }.Contains(columnName) && (uint)value == Math.Pow(2, 3 * 8) - 1) // = FF FF FF
      {
        // For three-byte odometer fields, 2^24 - 1 = 16777215 (FF FF FF) means unset; the value
        // must be a boxed uint for the cast.
        Value = "";
        return;
      }
      // For two-byte constants, 65535 (FF FF) means unset.
      if (new string[] { "wVehicleCharacteristicConstant", "kConstantOfRecordingEquipment" }.Contains(columnName) && (UInt16)value == Math.Pow(2, 16) - 1) // = FF FF
      {
        Value = "";
        return;
      }
      // The tyre circumference is compared after scaling: 65535 * 0.125 = 8191.875, which the cast
      // truncates to 8191, so a stored 8191 is shown blank.
      if (new string[] { "lTyreCircumference" }.Contains(columnName) && (UInt16)value == (UInt16)((Math.Pow(2, 16) - 1) * 0.125f)) // = FF FF
      {
        Value = "";
        return;
      }
      // Single-byte counters and speeds show blank at 255.
      if (new string[] { "authorisedSpeed", "noOfSealRecords" }.Contains(columnName) && (byte)value == Byte.MaxValue)
      {
        Value = "";
        return;
      }
      // Any column ending in SerialNumber that holds 4294967295 (all FF) is blank; such a column
      // must hold a uint.
      if (Regex.IsMatch(columnName, @"\w*SerialNumber\b") && (uint)value == UInt32.MaxValue)
      {
        Value = "";
        return;
      }
      // MonthYear columns arrive as strings, and "FFFF" means unset.
      if (Regex.IsMatch(columnName, @"\w*MonthYear\b") && (string)value == "FFFF")
      {
        Value = "";
        return;
      }

      // Question marks are stripped before the emptiness test, so a value whose text is empty or
      // only "?" characters shows blank. The null-card cells end here.
      if (String.IsNullOrEmpty(value.ToString().Replace("?", "")))
      {
        Value = "";
        return;
      }

      Value = value.ToString();
    }

    public string Value { get; set; }

    [Browsable(false)]
    public object RawValue { get; set; }

    /// <summary>
    /// Returning Value means anything that renders the cell through ToString shows the formatted
    /// text, not RawValue.
    /// </summary>
    public override string ToString()
    {
      return Value;
    }
  }

  static class NationCodes
  {
    /// <summary>
    /// Code 0 has its own NATION_0 key. Other codes form the key from the NationAlpha text, and an
    /// absent key gives null from GetString.
    /// </summary>
    static public string ToNationDescription(byte nationCode)
    {
      if (nationCode == 0)
      {
        return Properties.NationCodes.ResourceManager.GetString("NATION_0");
      }
      return Properties.NationCodes.ResourceManager.GetString("NATION_" + NationAlpha.GetNationAlpha(nationCode));
    }
  }

  static class RegionCodes
  {
    /// <summary>
    /// Same scheme as NationCodes, with REGION_ keys built from RegionAlpha.
    /// </summary>
    static public string ToRegionDescription(byte regionCode)
    {
      if (regionCode == 0)
      {
        return Properties.RegionCodes.ResourceManager.GetString("REGION_0");
      }
      return Properties.RegionCodes.ResourceManager.GetString("REGION_" + RegionAlpha.GetRegionAlpha(regionCode));
    }
  }

  static class EventFaultType
  {
    static public string ToString(byte eventFaultType)
    {
      // The upper four bits pick the section: 0x12 gives section 0x10, key SECTION_10, then
      // TYPE_12, returned as "section - type". An unknown section gives the manufacturer-specific
      // text, and an unknown type within a known section gives the RFU text.
      int section = (eventFaultType & 0xF0);
      string sectionDescription = Properties.EventFaultType.ResourceManager.GetString(string.Format("SECTION_{0:X2}", section));
      if (String.IsNullOrEmpty(sectionDescription))
      {
        return string.Format(Properties.EventFaultType.ManufacturerSpecific, eventFaultType);
      }

      string typeDescription = Properties.EventFaultType.ResourceManager.GetString(string.Format("TYPE_{0:X2}", eventFaultType));
      if (String.IsNullOrEmpty(typeDescription))
      {
        typeDescription = string.Format(Properties.EventFaultType.RFU, eventFaultType);
      }
      return sectionDescription + " - " + typeDescription;
    }
  }

  static class EventFaultRecordPurpose
  {
    static public string ToString(byte eventFaultRecordPurpose)
    {
      string description = Properties.EventFaultRecordPurpose.ResourceManager.GetString(string.Format("TYPE_{0:X2}", eventFaultRecordPurpose));
      if (String.IsNullOrEmpty(description))
      {
        // Missing keys below 0x80 get the RFU text; 0x80 and above, such as 0x85, get the
        // manufacturer-specific text.
        if (eventFaultRecordPurpose < 0x80)
          description = string.Format(Properties.EventFaultRecordPurpose.RFU, eventFaultRecordPurpose);
        else
          description = string.Format(Properties.EventFaultRecordPurpose.ManufacturerSpecific, eventFaultRecordPurpose);
      }
      return description;
    }
  }

  static class EntryTypeDailyWorkPeriod
  {
    static public string ToString(byte entryDailyWorkPeriod)
    {
      // There is no fallback: a code without a TYPE_xx key returns null.
      return Properties.EntryTypeDailyPeriod.ResourceManager.GetString(string.Format("TYPE_{0:X2}", entryDailyWorkPeriod));
    }
  }

  static class CalibrationPurpose
  {
    static public string ToString(int calibrationPurpose)
    {
      // Unlike the hex keys above, this key uses two decimal digits, so 3 gives TYPE_03 and 12
      // gives TYPE_12. The 0x80 threshold for the fallbacks is compared as 128.
      string description = Properties.CalibrationPurpose.ResourceManager.GetString(string.Format("TYPE_{0:00}", calibrationPurpose));
      if (String.IsNullOrEmpty(description))
      {
        if (calibrationPurpose < 0x80)
          description = string.Format(Properties.CalibrationPurpose.RFU, calibrationPurpose);
        else
          description = string.Format(Properties.CalibrationPurpose.ManufacturerSpecific, calibrationPurpose);
      }
      return description;
    }
  }

  static class SpecificConditionType
  {
    static public string ToString(int specificConditionType)
    {
      // Decimal key with no fallback; a missing key returns null.
      return Properties.SpecificConditionType.ResourceManager.GetString(string.Format("TYPE_{0:00}", specificConditionType));
    }
  }

  static class EquipmentType
  {
    static public string ToString(Valnenix.Files.EquipmentType value)
    {
      // The enum member name is the key; a value with no named member gives its number as the key.
      return Properties.EquipmentType.ResourceManager.GetString(value.ToString());
    }
  }

  static class InsertedCardType
  {
    static public string ToString(Valnenix.Files.InsertedCardType value)
    {
      return Properties.InsertedCardType.ResourceManager.GetString(value.ToString());
    }
  }

  static class Activities
  {
    static public string ToString(object value)
    {
      return Properties.Activities.ResourceManager.GetString(string.Format("{0}_{1}", value.GetType().Name, value));
    }
  }

  static class ManualInput
  {
    static public string ToString(object value)
    {
      return Properties.ManualInput.ResourceManager.GetString(value.ToString());
    }
  }

  static class VUAbility
  {
    static public string ToString(int vuAbility)
    {
      // Same decimal TYPE_xx key as SpecificConditionType, without fallback.
      return Properties.VUAbility.ResourceManager.GetString(string.Format("TYPE_{0:00}", vuAbility));
    }
  }
}
