/*
 * Converts selected components to and from an in-memory binary form for the designer. Only
 * ActionButton instances are written. The BinaryFormatter uses surrogates for ActionButton and
 * Cursor, registered under the same Clone streaming context that the formatter itself uses, so
 * they apply during both serialization and deserialization.
 */
using System.Collections;
using System.ComponentModel.Design.Serialization;
using System.IO;
using System.Runtime.Serialization;
using System.Runtime.Serialization.Formatters.Binary;
using TorvoZo.Windows.Forms;


namespace TorvoZo.Design.ActionPadPanelDesigner
{
    internal class DesignerSerializationService : IDesignerSerializationService
    {
        #region Constructors...
        internal DesignerSerializationService()
        {
            SurrogateSelector ss = new SurrogateSelector();
            ss.AddSurrogate(typeof(ActionButton),
                new StreamingContext(StreamingContextStates.Clone),
                new ActionButtonSurrogate());
            ss.AddSurrogate(typeof(System.Windows.Forms.Cursor), new StreamingContext(StreamingContextStates.Clone), new CursorSurrogate());
            // The formatter's context has to match the context the surrogates were registered
            // under, or they would not be used.
            _formatter = new BinaryFormatter(ss, new StreamingContext(StreamingContextStates.Clone));
        }
        #endregion //Constructors...
        #region IDesignerSerializationService Members...
        readonly BinaryFormatter _formatter;
        public object Serialize(ICollection objects)
        {
            // Objects of any other type are dropped without notice, so an input with no
            // ActionButton still produces a stream holding an empty list.
            ArrayList serializableObjects = new ArrayList(objects.Count);

            foreach (object obj in objects)
            {
                if (obj is ActionButton)
                {
                    serializableObjects.Add(obj);
                }
            }

            MemoryStream memStream = new MemoryStream();
            _formatter.Serialize(memStream, serializableObjects);
            // The stream is rewound so the returned data can be read from the start.
            memStream.Position = 0;
            return memStream;
        }

        public ICollection Deserialize(object serializationData)
        {
            ICollection objects = null;

            // Anything other than a MemoryStream makes the method return null.
            MemoryStream memStream = serializationData as MemoryStream;

            if (memStream != null)
            {
                // Reading starts at the stream's current Position, which Serialize leaves at 0.
                objects = _formatter.Deserialize(memStream) as ICollection;
                // Rewinding after the read lets the same data be deserialized again, for example
                // on a repeated paste.
                memStream.Position = 0;
            }

            return objects;
        }
        #endregion //IDesignerSerializationService Members...

    }
}
