namespace Midarel.St.Entity
{
	using System;
	using System.Collections.Generic;
	using System.Xml.Serialization;
	using VALRIVIA.Framework.Collections;

	[XmlInclude(typeof(OptionalAccessoryEntity))]
	public class OptionalAccessoryCollection : GenericCollection<OptionalAccessoryEntity>, ICloneable
	{
		/// <summary>
		/// Gets the entities.
		/// </summary>
		/// <param name="modelType">Type of the model.</param>
		/// <param name="capacityName">Name of the capacity.</param>
		public IEnumerable<OptionalAccessoryEntity> GetEntities(ModelTypes modelType, string capacityName)
		{
			// Each call builds a new collection, so callers can change the result without touching
			// this one. No match gives an empty collection, never null.
			OptionalAccessoryCollection entities = new OptionalAccessoryCollection();

			foreach (OptionalAccessoryEntity entity in this)
			{
				// Model type has to match exactly. The capacity test is left to the entity, so how
				// capacity names compare depends on ContainsCapacityName.
				if ((entity.ModelType == modelType) && (entity.ContainsCapacityName(capacityName)))
				{
					entities.Add(entity);
				}
			}

			return entities;
		}

		/// <summary>
		/// Gets the entities.
		/// </summary>
		/// <param name="modelType">Type of the model.</param>
		/// <param name="accessoryType">Type of the accessory.</param>
		/// <param name="capacityName">Name of the capacity.</param>
		public IEnumerable<OptionalAccessoryEntity> GetEntities(
			ModelTypes modelType, OptionalAccessory accessoryType, string capacityName)
		{
			OptionalAccessoryCollection entities = new OptionalAccessoryCollection();

			foreach (OptionalAccessoryEntity entity in this)
			{
				// This is the same filter as the overload above, with the accessory type as one
				// more required match.
				if ((entity.ModelType == modelType) && (entity.AccessoryType == accessoryType) && (entity.ContainsCapacityName(capacityName)))
				{
					entities.Add(entity);
				}
			}

			return entities;
		}

		/// <summary>
		/// Gets the entity.
		/// </summary>
		/// <param name="modelType">Type of the model.</param>
		/// <param name="accessoryName">Name of the accessory.</param>
		public OptionalAccessoryEntity GetEntity(ModelTypes modelType, string accessoryName)
		{
			OptionalAccessoryEntity entity = null;

			// The loop does not stop at the first match. If several items share the model type and
			// name, the last one in collection order is returned. Null means nothing matched.
			foreach (OptionalAccessoryEntity item in this)
			{
				if ((item.ModelType == modelType) && (item.AccessoryName == accessoryName))
				{
					entity = item;
				}
			}

			return entity;
		}

		/// <summary>
		/// Gets the model accessories.
		/// </summary>
		/// <param name="modelType">Type of the model.</param>
		public IEnumerable<OptionalAccessoryEntity> GetModelAccessories(ModelTypes modelType)
		{
			// This filters on model type only, whatever the capacity or accessory type.
			OptionalAccessoryCollection entities = new OptionalAccessoryCollection();

			foreach (OptionalAccessoryEntity entity in this)
			{
				if (entity.ModelType == modelType)
				{
					entities.Add(entity);
				}
			}

			return entities;
		}

		/// <summary>
		/// Clones this instance.
		/// </summary>
		public OptionalAccessoryCollection Clone()
		{
			OptionalAccessoryCollection entities = new OptionalAccessoryCollection();

			foreach (OptionalAccessoryEntity entity in this)
			{
				// Each entity is cloned, so the copy does not share entity instances with this
				// collection. How deep each copy goes depends on the entity's Clone.
				entities.Add(entity.Clone());
			}

			return entities;
		}

		#region ICloneable Members

		/// <summary>
		/// Creates a new object that is a copy of the current instance.
		/// </summary>
		/// <returns>
		/// A new object that is a copy of this instance.
		/// </returns>
		object ICloneable.Clone()
		{
			// The ICloneable path uses the typed Clone, so both give the same copy.
			return this.Clone();
		}

		#endregion
	}
}
