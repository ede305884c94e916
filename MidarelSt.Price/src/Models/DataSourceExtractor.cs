/*
 * Builds a flat list of price records from one equipment entity and a set of optional accessories,
 * one record per distinct model name in each group. Groups are read in a fixed order: outdoor,
 * indoor, joint, then accessories (remotes, PMV, FS units, optional accessories), then BMS
 * (controllers, systems). The caller's predicate filters each group by an integer key, which is
 * the model number for outdoor and the unit type for the others. Every record's Type is looked up
 * in a default-type collection that is loaded once per extractor instance.
 */
using System;
using System.Collections.Generic;
using Midarel.Entity;
using Midarel.St.Entity;
using Midarel.St.Util;

namespace Midarel.St.Price.Models
{
  public class DataSourceExtractor
  {
    /// <summary>
    /// T形
    /// </summary>
    private const int TShapeBranchCount = 0;
    /// <summary>
    /// Y形
    /// </summary>
    private const int YJointBranchCount = 2;
    /// <summary>
    /// 四联分支
    /// </summary>
    private const int FourHeaderBranchCount = 4;
    /// <summary>
    /// 八联分支
    /// </summary>
    private const int EightHeaderBranchCount = 8;

    /// <summary>
    /// Cache behind DefaultTypes; stays null until the first record needs a type.
    /// </summary>
    private DefaultTypeCollection _defaultTypes;
    private DefaultTypeCollection DefaultTypes
    {
      // Reads the collection on first access and reuses it afterwards; if Read returns null, the
      // next access reads again.
      get { return this._defaultTypes ?? (this._defaultTypes = DefaultTypeSerializer.Read()); }
    }

    /// <summary>
    /// AddRange enumerates each lazy iterator at once, so every record is built here and any
    /// exception from a helper surfaces from this call. The result keeps the group order shown; the
    /// same name in two groups yields two records, because each helper keeps its own duplicate
    /// list.
    /// </summary>
    public IEnumerable<PriceDataRecord> Extract(EquipmentEntity equipment, OptionalAccessoryCollection accessories, Predicate<int> predicate)
    {
      var returnValue = new List<PriceDataRecord>();
      returnValue.AddRange(this.ExtractOutdoorRecord(equipment, predicate));
      returnValue.AddRange(this.ExtractIndoorRecord(equipment, predicate));
      returnValue.AddRange(this.ExtractJointRecord(equipment, predicate));
      returnValue.AddRange(this.ExtractAccessoriesRecord(equipment, accessories, predicate));
      returnValue.AddRange(this.ExtractBmsRecord(equipment));
      return returnValue;
    }

    /// <summary>
    /// The predicate is tested on the outdoor model's number, so a rejected model drops all of its
    /// capacities. When two models share a capacity name, only the first one seen is kept, and its
    /// model name feeds the type lookup.
    /// </summary>
    private IEnumerable<PriceDataRecord> ExtractOutdoorRecord(EquipmentEntity equipment, Predicate<int> predicate)
    {
      var existedModels = new List<string>();
      foreach (var model in equipment.Outdoor)
      {
        if (!predicate(model.No)) continue;
        foreach (var capacity in model.Capacity)
        {
          if (existedModels.Contains(capacity.Name)) continue;
          existedModels.Add(capacity.Name);
          yield return new PriceDataRecord()
          {
            Category = (int)DeviceCategory.Outdoor,
            Type = this.DefaultTypes.GetDefaultType(capacity.Name, model.Name),
            ModelName = capacity.Name,
            Horsepower = capacity.HorsePower
          };
        }
      }
    }
    /// <summary>
    /// Unlike outdoor, filtering is per capacity. The duplicate check runs before the filter, but a
    /// name is recorded only when it passes, so a later capacity with the same name and a passing
    /// unit type can still be emitted.
    /// </summary>
    private IEnumerable<PriceDataRecord> ExtractIndoorRecord(EquipmentEntity equipment, Predicate<int> predicate)
    {
      var existedModels = new List<string>();
      foreach (var model in equipment.Indoor)
      {
        foreach (var capacity in model.Capacity)
        {
          if (existedModels.Contains(capacity.Name)) continue;
          if (!this.CanExtractIndoor(capacity, predicate)) continue;

          existedModels.Add(capacity.Name);
          yield return new PriceDataRecord()
          {
            Category = (int)DeviceCategory.Indoor,
            Type = this.DefaultTypes.GetDefaultType(capacity.Name, model.Name),
            ModelName = capacity.Name,
            Horsepower = capacity.HorsePower
          };
        }
      }
    }
    /// <summary>
    /// Splits the unit-type value into its flag values and accepts the capacity if the predicate
    /// accepts any one of them. For example, a value combining two flags passes when either flag
    /// passes; if no flag is found, the capacity is rejected.
    /// </summary>
    private bool CanExtractIndoor(IndoorCapacity indoorCapacity, Predicate<int> predicate)
    {
      var flags = NumberUtils.GetFlags<UnitTypes>(indoorCapacity.UnitType);
      foreach (var flag in flags)
      {
        if (predicate((int)flag)) return true;
      }
      return false;
    }

    /// <summary>
    /// Filters on the joint's unit type and maps its branch count to a category. A name that is
    /// rejected once can still be emitted by a later joint that passes.
    /// </summary>
    private IEnumerable<PriceDataRecord> ExtractJointRecord(EquipmentEntity equipment, Predicate<int> predicate)
    {
      var existedModels = new List<string>();
      foreach (var model in equipment.Joint)
      {
        if (existedModels.Contains(model.Name)) continue;
        if (!predicate(model.UnitType)) continue;
        existedModels.Add(model.Name);

        var category = this.GetJointCategory(model.Branch);
        yield return new PriceDataRecord()
        {
          Category = category,
          Type = this.DefaultTypes.GetDefaultType(model.Name, string.Empty),
          ModelName = model.Name
        };
      }
    }
    /// <summary>
    /// Maps a branch count to a category: 0 gives TShape, 2 gives Joint, and both 4 and 8 give
    /// Header.
    /// </summary>
    private int GetJointCategory(int branch)
    {
      switch (branch)
      {
        case TShapeBranchCount:
          return (int)(DeviceCategory.TShape);
        case YJointBranchCount:
          return (int)(DeviceCategory.Joint);
        case FourHeaderBranchCount:
          return (int)(DeviceCategory.Header);
        case EightHeaderBranchCount:
          return (int)(DeviceCategory.Header);
      }
      // Any other branch count, such as 3, ends the whole Extract call with this exception.
      throw new ArgumentException("equipment");
    }
    /// <summary>
    /// Chains four sources in order; only the PMV and FS sources use the predicate.
    /// </summary>
    private IEnumerable<PriceDataRecord> ExtractAccessoriesRecord(EquipmentEntity equipment, OptionalAccessoryCollection accessories, Predicate<int> predicate)
    {
      foreach (var record in this.ExtractRemoconRecord(equipment))
      {
        yield return record;
      }
      foreach (var record in this.ExtractPmvRecord(equipment, predicate))
      {
        yield return record;
      }
      foreach (var record in this.ExtractFSUnitRecord(equipment, predicate))
      {
        yield return record;
      }
      foreach (var record in this.ExtractOptionalAccessoryRecord(accessories))
      {
        yield return record;
      }
    }
    /// <summary>
    /// Collects remote names from every indoor model with no predicate, so remotes of filtered-out
    /// indoor models are still priced.
    /// </summary>
    private IEnumerable<PriceDataRecord> ExtractRemoconRecord(EquipmentEntity equipment)
    {
      var existedModels = new List<string>();
      foreach (var model in equipment.Indoor)
      {
        foreach (var remote in model.Remote)
        {
          if (existedModels.Contains(remote.Name)) continue;
          existedModels.Add(remote.Name);
          yield return new PriceDataRecord()
          {
            Category = (int)DeviceCategory.Accessories,
            Type = this.DefaultTypes.GetDefaultType(remote.Name, string.Empty),
            ModelName = remote.Name
          };
        }
      }
    }
    /// <summary>
    /// Same pattern as the joint filter: the duplicate check runs first, and a name is recorded
    /// only once its unit type passes.
    /// </summary>
    private IEnumerable<PriceDataRecord> ExtractPmvRecord(EquipmentEntity equipment, Predicate<int> predicate)
    {
      var existedModels = new List<string>();
      foreach (var model in equipment.Pmv)
      {
        if (existedModels.Contains(model.Name)) continue;
        if (!predicate(model.UnitType)) continue;

        existedModels.Add(model.Name);
        yield return new PriceDataRecord()
        {
          Category = (int)DeviceCategory.Accessories,
          Type = this.DefaultTypes.GetDefaultType(model.Name, string.Empty),
          ModelName = model.Name
        };
      }
    }
    /// <summary>
    /// Identical in shape to the PMV source, but it reads the FS list.
    /// </summary>
    private IEnumerable<PriceDataRecord> ExtractFSUnitRecord(EquipmentEntity equipment, Predicate<int> predicate)
    {
      var existedModels = new List<string>();
      foreach (var model in equipment.FS)
      {
        if (existedModels.Contains(model.Name)) continue;
        if (!predicate(model.UnitType)) continue;

        existedModels.Add(model.Name);
        yield return new PriceDataRecord()
        {
          Category = (int)DeviceCategory.Accessories,
          Type = this.DefaultTypes.GetDefaultType(model.Name, string.Empty),
          ModelName = model.Name
        };
      }
    }
    /// <summary>
    /// Optional accessories are not filtered; each distinct accessory name yields one record.
    /// </summary>
    private IEnumerable<PriceDataRecord> ExtractOptionalAccessoryRecord(OptionalAccessoryCollection accessories)
    {
      var existedModels = new List<string>();
      foreach (var accessory in accessories)
      {
        if (existedModels.Contains(accessory.AccessoryName)) continue;
        existedModels.Add(accessory.AccessoryName);
        yield return new PriceDataRecord()
        {
          Category = (int)DeviceCategory.Accessories,
          Type = this.DefaultTypes.GetDefaultType(accessory.AccessoryName, string.Empty),
          ModelName = accessory.AccessoryName
        };
      }
    }
    /// <summary>
    /// Controllers come first, then systems, and both are tagged as BMS.
    /// </summary>
    private IEnumerable<PriceDataRecord> ExtractBmsRecord(EquipmentEntity equipment)
    {
      foreach (var record in this.ExtractControllerRecord(equipment))
      {
        yield return record;
      }
      foreach (var record in this.ExtractSystemRecord(equipment))
      {
        yield return record;
      }
    }
    /// <summary>
    /// Controllers are not filtered; the duplicate check uses the name.
    /// </summary>
    private IEnumerable<PriceDataRecord> ExtractControllerRecord(EquipmentEntity equipment)
    {
      var existedModels = new List<string>();
      foreach (var controller in equipment.Controller)
      {
        if (existedModels.Contains(controller.Name)) continue;
        existedModels.Add(controller.Name);
        yield return new PriceDataRecord()
        {
          Category = (int)DeviceCategory.Bms,
          Type = this.DefaultTypes.GetDefaultType(controller.Name, string.Empty),
          ModelName = controller.Name
        };
      }
    }
    /// <summary>
    /// Systems are not filtered by the predicate either; duplicates are judged by model name rather
    /// than by system name.
    /// </summary>
    private IEnumerable<PriceDataRecord> ExtractSystemRecord(EquipmentEntity equipment)
    {
      var existedModels = new List<string>();
      foreach (var system in equipment.System)
      {
        // Systems with a null or empty model name are skipped.
        if (string.IsNullOrEmpty(system.ModelName)) continue;
        if (existedModels.Contains(system.ModelName)) continue;
        existedModels.Add(system.ModelName);
        yield return new PriceDataRecord()
        {
          Category = (int)DeviceCategory.Bms,
          Type = this.DefaultTypes.GetDefaultType(system.ModelName, string.Empty),
          ModelName = system.ModelName,
        };
      }
    }
  }
}
