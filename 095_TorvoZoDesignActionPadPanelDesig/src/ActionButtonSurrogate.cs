using System;
using System.Runtime.Serialization;                     // SerializationInfo/StreamingContext
using System.Runtime.CompilerServices;

using System.Collections;
using System.Collections.Specialized;
using System.ComponentModel;
using TorvoZo.Windows.Forms;

namespace TorvoZo.Design.ActionPadPanelDesigner
{
    /// <summary>
    /// <para>Class for serialization of class <see cref="ActionButton">ActionButton</see>.</para>
    /// <para>Benötigt zur Serialisierung, da die Basiskasse <see cref="System.Windows.Forms.Control">Control</see> das Interface <see cref="ISerializable">ISerializable</see> nicht implementiert hat.</para>
    /// </summary>
    internal class ActionButtonSurrogate : ISerializationSurrogate
    {
        internal ActionButtonSurrogate()
        {
        }
     
        #region ISerializationSurrogate Member

        ///<summary>
        /// Populates the provided <see cref="SerializationInfo">SerializationInfo</see> with
        /// the data needed to serialize the target object.
        ///</summary>
        /// <remarks>
        ///<para><b>Wichtiger Hinweis:</b></para>
        ///<para>Serialisiert die <b>Basiselemente</b> der Klasse ActionButton (Type.BaseType).</para>
        ///<para><i>Diese Methode muss in der <b>abgeleitenen Klasse</b> überschrieben werden.</i></para>
        ///<para><i>Beispiel:</i></para>
        ///<para>public override void GetObjectData(Object obj, SerializationInfo info, StreamingContext context)</para>
        ///<para>{</para>
        ///<para>&#160;   base.GetObjectData(obj, info, context);</para>
        ///<para>}</para>
        /// </remarks>
        /// <param name="obj">The <b>object</b> (<see cref="ActionButton">ActionButton</see>) to serialize.</param>
        /// <param name="info">The <see cref="SerializationInfo">SerializationInfo</see> to populate with data.</param>
        /// <param name="context">The destination (see <see cref="StreamingContext">StreamingContext</see>) for this serialization.</param>
        /// <exception cref="ArgumentNullException"><paramref name="obj">obj</paramref> equals <b>null</b>, oder <paramref name="info">info</paramref> equals <b>null</b>.</exception>
        /// <exception cref="ArgumentException"><paramref name="obj">obj</paramref> ist nicht vom Typ <i>ActionButton</i>.</exception>
        public virtual void GetObjectData(Object obj, SerializationInfo info, StreamingContext context)
        {
            if( obj == null )
            {
                throw new ArgumentNullException( "obj" );
            }
            if( info == null )
            {
                throw new ArgumentNullException( "info" );
            }
            if( (obj is ActionButton) == false )
            {
                throw new ArgumentException( "Unsupported type found.", "obj" );
            }

            // Both directions walk the properties of ActionButton itself, not of the runtime type.
            // Properties that exist only on a derived class are therefore neither written nor
            // read.
            foreach( PropertyDescriptor descriptor in TypeDescriptor.GetProperties(typeof(ActionButton)) )
            {
                // A StringDictionary is stored as three entries: its count under the property
                // name, then the keys and the values as parallel ArrayLists. For example, a
                // property "UserTagTable" with 2 items is stored as "UserTagTable" = 2,
                // "UserTagTable-keys" and "UserTagTable-values".
                if( descriptor.PropertyType == typeof(StringDictionary) )
                {
                    // For special serialization the target class contains two lists of items:
                    // - keys
                    // - values
                    StringDictionary stringDict = (StringDictionary)descriptor.GetValue(obj);
                    info.AddValue( descriptor.Name, stringDict.Count );
                    info.AddValue( descriptor.Name + "-keys", new ArrayList(stringDict.Keys), typeof(ArrayList) );
                    info.AddValue( descriptor.Name + "-values", new ArrayList(stringDict.Values), typeof(ArrayList) );
                }
                else
                {
                    // Properties whose declared type is not serializable are left out, so they
                    // take their default values after deserialization.
                    if( descriptor.PropertyType.IsSerializable == true )
                    {
                        info.AddValue( descriptor.Name, descriptor.GetValue(obj) );
                    }
                }                     
            }
        }

        ///<summary>
        /// Populates the provided <see cref="ISerializable">ISerializable</see> with
        /// the data needed to create a new:
        /// <see cref="ActionButton">ActionButton</see>
        ///</summary>
        /// <remarks>
        ///<para><b>Wichtiger Hinweis:</b></para>
        ///<para>Deserialisiert die <b>Basiselemente</b> der Klasse ActionButton (Type.BaseType).</para>
        ///<para><i>Diese Methode muss in der <b>abgeleitenen Klasse</b> überschrieben werden.</i></para>
        ///<para><i>Beispiel:</i></para>
        ///<para>public override Object SetObjectData(Object obj, SerializationInfo info, StreamingContext context, ISurrogateSelector selector)</para>
        ///<para>{</para>
        ///<para>&#160;   base.SetObjectData(obj, info, context, selector);</para>
        ///<para>}</para>
        /// </remarks>
        /// <param name="obj">The <b>object</b> (<see cref="ActionButton">ActionButton</see>) to serialize.</param>
        /// <param name="info">The <see cref="SerializationInfo">SerializationInfo</see> to populate with data.</param>
        /// <param name="context">The destination (see <see cref="StreamingContext">StreamingContext</see>) for this serialization.</param>
        /// <param name="selector">Surrogate selector where the search will start for a compatible surrogate.</param>
        /// <returns>
        ///<para>Returns the serialized <see cref="ActionButton">ActionButton</see> control, 
        /// in which a <see cref="ISerializationSurrogate">ISerializationSurrogate</see> is used.</para>
        /// </returns>
        /// <exception cref="ArgumentNullException"><paramref name="info">info</paramref> equals <b>null</b>, oder <paramref name="obj">obj</paramref> equals <b>null</b>.</exception>     
        /// <exception cref="ArgumentException"><paramref name="info">info</paramref> ist nicht vom Typ <i>ActionButton</i>.</exception>
        public virtual Object SetObjectData(Object obj, SerializationInfo info, StreamingContext context, ISurrogateSelector selector)
        {
            if( info == null )
            {
                throw new ArgumentNullException( "info" );
            }
            if( obj == null )
            {
                throw new ArgumentNullException( "obj" );
            }
            if( (obj is ActionButton) == false )
            {
                throw new ArgumentException( "Unsupported type found.", "obj" );
            }

            // The passed object is only type-checked. A new ActionButton is created, filled and
            // returned in its place.
            obj = new ActionButton();

            AssignValues( obj, TypeDescriptor.GetProperties(typeof(ActionButton)), info );
            
            return obj;
        }

        protected Object ExtractValue(SerializationInfo info, string name, Type type)
        {
            Object ret = null;
            try
            {
                // An entry missing from the stream does not fail. It yields null, and the caller
                // treats that as "leave the property unchanged".
                ret = info.GetValue( name, type );
            }
            catch(System.Runtime.Serialization.SerializationException)
            {
                ;
            }

            return ret;
        }

        protected void AssignValues(Object obj, PropertyDescriptorCollection propertyDescriptors, SerializationInfo info)
        {
            foreach( PropertyDescriptor descriptor in TypeDescriptor.GetProperties(typeof(ActionButton)) )
            {
                if( descriptor.PropertyType == typeof(StringDictionary) )
                {
                    // Data for special StringDictionary items are extracted here
                    object objCount = ExtractValue( info, descriptor.Name, typeof(int) );
                    // The count entry tells whether a dictionary was written at all. The keys and
                    // values are read only when the count is present, and they must both exist
                    // with at least that many items.
                    if( objCount != null )
                    {
                        int dictCount = (int)info.GetValue( descriptor.Name, typeof(int) );
                        ArrayList keys = (ArrayList)info.GetValue( descriptor.Name + "-keys", typeof(ArrayList) );
                        ArrayList values = (ArrayList)info.GetValue( descriptor.Name + "-values", typeof(ArrayList) );

                        // Only the UserTagTable dictionary is refilled. Any other StringDictionary
                        // property is read but not assigned.
                        if( descriptor.Name.CompareTo("UserTagTable") == 0 )
                        {
                            for( int i = 0; i < dictCount; i++ )
                            {
                                ((ActionButton)obj).UserTagTable.Add( (string)keys[i], (string)values[i] );
                            }
                        }
                    }
                }
                else
                {
                    // Assign the data to the property
                    object value = ExtractValue( info, descriptor.Name, descriptor.PropertyType );
                    // A null result, whether from a missing entry or from a stored null, is never
                    // assigned, so the new button keeps its default value for that property.
                    if( value != null )
                    {
                        descriptor.SetValue( obj, value );
                    }
                }
            }
        }
        #endregion
    }
}
