/*
 * Reads attributes attached to enum members through reflection. GetAttribute fills, under one
 * lock, a cached name-to-attribute map per enum type and attribute type, then answers by the
 * value's name and wraps any failure in AttributeException. HasExplicitFriendlyName bypasses the
 * cache and checks only for a FriendlyNameAttribute placed directly on the member.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Reflection;
using CyroVio.SelvaRel;

namespace CyroVio.CodingTools
{
	public static class AttributeExtensions
	{
		/// <summary>
		/// Keyed by (enum type, attribute type); every read and write happens inside the lock on
		/// this dictionary, so concurrent lookups run one at a time.
		/// </summary>
		private static readonly Dictionary<(Type, Type), Dictionary<string, Attribute>> AttrCache = new Dictionary<(Type, Type), Dictionary<string, Attribute>>();

		/// <summary>
		/// Builds and caches one name-to-attribute map per enum type and TAttribute on first use,
		/// so each attribute type requested gets its own map.
		/// </summary>
		public static TAttribute GetAttribute<TAttribute>(this Enum source) where TAttribute : Attribute
		{
			lock (AttrCache)
			{
				try
				{
					if (!AttrCache.ContainsKey((source.GetType(), typeof(TAttribute))))
					{
						Dictionary<string, Attribute> dictionary = new Dictionary<string, Attribute>();
						AttrCache[(source.GetType(), typeof(TAttribute))] = dictionary;
						FieldInfo[] fields = source.GetType().GetFields();
						foreach (FieldInfo fieldInfo in fields)
						{
							// GetFields also returns the enum's instance field that holds the
							// underlying value; only the static fields are the named members.
							if (!fieldInfo.IsStatic)
							{
								continue;
							}
							// Friendly-name requests give every member an entry: the attribute
							// itself, else one built from a DescriptionAttribute, else a default
							// title made from the member name.
							if (typeof(TAttribute) == typeof(FriendlyNameAttribute) || typeof(TAttribute).IsSubclassOf(typeof(FriendlyNameAttribute)))
							{
								if (dictionary.ContainsKey(fieldInfo.Name.ToString()))
								{
									throw new AmbiguousMatchException(global::Strings.cs(-1749708157));
								}
								if (fieldInfo.GetCustomAttribute(typeof(TAttribute), inherit: false) is TAttribute attribute)
								{
									dictionary.Add(fieldInfo.Name.ToString(), attribute);
								}
								else if (fieldInfo.GetCustomAttribute(typeof(DescriptionAttribute), inherit: false) is DescriptionAttribute descriptionAttribute)
								{
									dictionary.Add(fieldInfo.Name.ToString(), new FriendlyNameAttribute(descriptionAttribute.Description));
								}
								else
								{
									dictionary.Add(fieldInfo.Name.ToString(), new FriendlyNameAttribute(FriendlyNameAttribute.DefaultFriendlyName(fieldInfo.Name, isTitle: true)));
								}
							}
							else if (fieldInfo.GetCustomAttribute(typeof(TAttribute), inherit: false) is TAttribute)
							{
								if (dictionary.ContainsKey(fieldInfo.Name.ToString()))
								{
									throw new AmbiguousMatchException(global::Strings.cs(-1749708157));
								}
								dictionary.Add(fieldInfo.Name.ToString(), fieldInfo.GetCustomAttribute(typeof(TAttribute), inherit: false));
							}
							else
							{
								// Scans all attributes on the member and stores the first one that
								// is a TAttribute; members with none get no entry.
								IEnumerable<Attribute> customAttributes = fieldInfo.GetCustomAttributes();
								foreach (Attribute customAttribute in customAttributes)
								{
									if (customAttribute is TAttribute)
									{
										if (dictionary.ContainsKey(fieldInfo.Name.ToString()))
										{
											throw new AmbiguousMatchException(global::Strings.cs(-1749708157));
										}
										dictionary.Add(fieldInfo.Name.ToString(), customAttribute);
										break;
									}
								}
							}
						}
					}
					// Looks up by the value's ToString, so a member without the attribute or a
					// combined flags value such as "A, B" has no key and the indexer throws, which
					// the catch turns into AttributeException.
					return (TAttribute)AttrCache[(source.GetType(), typeof(TAttribute))][source.ToString()];
				}
				catch (Exception innerException)
				{
					throw new AttributeException(global::Strings.cs(-1749708039), innerException);
				}
			}
		}

		public static bool HasExplicitFriendlyName<TEnum>(this TEnum source) where TEnum : Enum
		{
			FieldInfo[] fields = source.GetType().GetFields();
			foreach (FieldInfo fieldInfo in fields)
			{
				// Matches the member whose name equals the value's ToString, so combined or
				// undefined values return false; a DescriptionAttribute alone does not count.
				if (!(fieldInfo.Name != source.ToString()) && fieldInfo.IsStatic && fieldInfo.GetCustomAttribute(typeof(SelvaRel.FriendlyNameAttribute), inherit: false) is SelvaRel.FriendlyNameAttribute)
				{
					return true;
				}
			}
			return false;
		}
	}
}
