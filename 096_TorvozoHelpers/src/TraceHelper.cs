/*
 * Routes all tracing through one static event. Every Write, WriteException and TraceMethod call
 * builds a TraceEventArgs and raises MessageTraceRequired synchronously, so nothing is recorded
 * unless a handler is attached. Method tracking, switched by UseMethodCallTracking, logs entry,
 * extra information and exit with elapsed time, keyed by MethodBase in a locked dictionary, and
 * derives a short group from assembly and type names. The register and unregister methods insert
 * or remove a SOAP extension in the in-memory web services configuration by reflection. That
 * extension captures request and response XML, masks Password elements and traces the result.
 */
using System;
using System.Collections.Generic;
using System.Configuration;
using System.Diagnostics;
using System.IO;
using System.Reflection;
using System.Text;
using System.Web.Services.Configuration;
using System.Web.Services.Protocols;

namespace Torvozo.Helpers
{
    public delegate void TraceEventHandler(TraceEventArgs e);

    public static class TraceHelper
    {
        /// <summary>
        /// Field separator inside a trace line. XmlFileTraceListener splits lines on it to fill its
        /// elements.
        /// </summary>
        public const char TraceSeparatorChar = '\t';

        private const TraceLevel _cUseTraceMethodLevel = TraceLevel.Info;
        /// <summary>
        /// Start time per method, set by TraceMethodEntered and removed by TraceMethodLeft, and
        /// locked on itself. It is keyed only by MethodBase, so a nested or parallel entry into the
        /// same method replaces the earlier time.
        /// </summary>
        private static Dictionary<MethodBase, DateTime> _traceMethodCompletionStartTime = new Dictionary<MethodBase, DateTime>();

        #region Construtor

        static TraceHelper()
        {
            // When there is no entry assembly, or it has no location, the folder stays null and
            // LimitedSizeTraceListener falls back to the application base directory.
            if (Assembly.GetEntryAssembly() != null && !string.IsNullOrEmpty(Assembly.GetEntryAssembly().Location))
            {
                TraceFilesPreferredFolder = Path.GetDirectoryName(Assembly.GetEntryAssembly().Location);
            }

            UseMethodCallTracking = false;

            UseTimeStampInTraceFilesPath = false;
        }

        #endregion

        #region Properties

        public static string TraceFilesPreferredFolder { get; set; }

        public static bool UseMethodCallTracking { get; set; }

        public static bool UseTimeStampInTraceFilesPath { get; set; }

        #endregion

        #region Events

        public static event TraceEventHandler MessageTraceRequired;

        private static void OnMessageTraceRequired(TraceEventArgs e)
        {
            // Handlers run on the calling thread. With none attached, the message is dropped.
            if (MessageTraceRequired != null)
            {
                MessageTraceRequired(e);
            }
        }
        #endregion

        #region Methods

        public static void Write(string message)
        {
            Write(message, null);
        }

        public static void Write(string message, TraceLevel? level)
        {
            Write(message, level, string.Empty);
        }

        public static void Write(string message, TraceLevel? level, string group)
        {
            Write(message, level, group, string.Empty);
        }

        public static void Write(string message, TraceLevel? level, string group, string callingAssembly)
        {
            // A null level becomes TraceLevel.Off, so this path never passes a null Level. The
            // shorter overloads pass an empty group and calling assembly.
            OnMessageTraceRequired(new TraceEventArgs { Message = message, Level = level.HasValue ? level : TraceLevel.Off, Group = group, CallingAssembly = callingAssembly });
        }

        public static void WriteException(Exception exception)
        {
            WriteException(exception, string.Empty);
        }

        public static void WriteException(Exception exception, string group)
        {
            WriteException(string.Empty, exception, group);
        }

        public static void WriteException(string message, Exception exception, string group)
        {
            // Level is always Error, and CallingAssembly stays null here rather than empty.
            OnMessageTraceRequired(new TraceEventArgs { Message = message, Level = TraceLevel.Error, Group = group, Exception = exception });
        }

        public static void TraceMethodEntered(MethodBase method)
        {
            TraceMethodEntered(method, string.Empty);
        }

        public static void TraceMethodEntered(MethodBase method, string additionalInfo)
        {
            // Returns before any use of method when tracking is off. When tracking is on, method
            // and its DeclaringType must be non-null.
            if (!UseMethodCallTracking)
            {
                return;
            }

            var group = GetTraceGroupForMethod(method);

            var message = string.Empty;
            if (!string.IsNullOrEmpty(additionalInfo))
            {
                message = string.Format("METHOD ENTERED  -  Method: {0}  -  Type: {1}  -  Information: {2}.", method.Name, method.DeclaringType.Name, additionalInfo);
            }
            else
            {
                message = string.Format("METHOD ENTERED  -  Method: {0}  -  Type: {1}.", method.Name, method.DeclaringType.Name);
            }

            Write(message, TraceLevel.Info, group, method.DeclaringType.Assembly.GetName().Name);
            lock (_traceMethodCompletionStartTime)
            {
                // Stored after the entered message is written, so the measured time excludes that
                // write.
                _traceMethodCompletionStartTime[method] = DateTime.Now;
            }
        }

        public static void TraceMethodAdditionalInfo(MethodBase method, string additionalInfo)
        {
            if (!UseMethodCallTracking)
            {
                return;
            }

            var group = GetTraceGroupForMethod(method);

            var message = string.Format("METHOD INFORMATION  -  Method: {0}  -  Type: {1}  -  Information: {2}.", method.Name, method.DeclaringType.Name, additionalInfo);
            Write(message, TraceLevel.Info, group, method.DeclaringType.Assembly.GetName().Name);
        }

        public static void TraceMethodLeft(MethodBase method)
        {
            TraceMethodLeft(method, string.Empty);
        }

        public static void TraceMethodLeft(MethodBase method, string additionalInfo)
        {
            if (!UseMethodCallTracking)
            {
                return;
            }

            var group = GetTraceGroupForMethod(method);

            // MinValue marks a missing start entry, for example a second TraceMethodLeft, and is
            // reported as 0.000s. The entry is removed so each start time is used once.
            var elapsed = TimeSpan.MinValue;
            lock (_traceMethodCompletionStartTime)
            {
                if (_traceMethodCompletionStartTime.ContainsKey(method))
                {
                    elapsed = DateTime.Now.Subtract(_traceMethodCompletionStartTime[method]);
                    _traceMethodCompletionStartTime.Remove(method);
                }
            }

            var message = string.Empty;
            if (!string.IsNullOrEmpty(additionalInfo))
            {
                // Elapsed seconds use three decimals: 1.2346 s prints as "Completed in 1.235s".
                message = string.Format("METHOD LEFT  -  Method: {0}  -  Type: {1}  -  Information: {2}  -  Completed in {3:F3}s.", method.Name, method.DeclaringType.Name, additionalInfo, elapsed == TimeSpan.MinValue ? TimeSpan.Zero.TotalSeconds : elapsed.TotalSeconds);
            }
            else
            {
                message = string.Format("METHOD LEFT  -  Method: {0}  -  Type: {1}  -  Completed in {2:F3}s.", method.Name, method.DeclaringType.Name, elapsed == TimeSpan.MinValue ? TimeSpan.Zero.TotalSeconds : elapsed.TotalSeconds);
            }

            Write(message, TraceLevel.Info, group, method.DeclaringType.Assembly.GetName().Name);
        }

        public static void RegisterWebServiceTraceExtension(TraceLevel webServiceTraceLevel, string webServiceTraceGroup)
        {
            // Level and group are updated even when the extension is already registered and the
            // method returns early.
            WebServiceTraceExtension._webServiceTraceLevel = webServiceTraceLevel;
            WebServiceTraceExtension._webServiceTraceGroup = webServiceTraceGroup;

            var section = WebServicesSection.Current;

            foreach (SoapExtensionTypeElement soapExtensionTypeElement in section.SoapExtensionTypes)
            {
                if (soapExtensionTypeElement.Type == typeof(WebServiceTraceExtension))
                {
                    return;
                }
            }

            (typeof(ConfigurationElementCollection).GetField("bReadOnly", BindingFlags.Instance | BindingFlags.NonPublic) ?? typeof(ConfigurationElement).GetField("readOnly", BindingFlags.Instance | BindingFlags.NonPublic)).SetValue(section.SoapExtensionTypes, false);

            // The collection is read-only at runtime, so the statement above first clears its
            // private read-only field, using whichever of the two field lookups finds a field. The
            // new element gets priority 1 in the low priority group.
            section.SoapExtensionTypes.Add(new SoapExtensionTypeElement(typeof(WebServiceTraceExtension), 1, PriorityGroup.Low));

            var configurationElementType = typeof(ConfigurationElement);
            // ResetModified and SetReadOnly put the collection back into an unmodified, read-only
            // state after the change.
            configurationElementType.GetMethod("ResetModified", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(section.SoapExtensionTypes, null);
            configurationElementType.GetMethod("SetReadOnly", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(section.SoapExtensionTypes, null);
        }

        public static void UnregisterWebServiceTraceExtension()
        {
            var section = WebServicesSection.Current;
            var isRegistered = false;

            foreach (SoapExtensionTypeElement soapExtensionTypeElement in section.SoapExtensionTypes)
            {
                if (soapExtensionTypeElement.Type == typeof(WebServiceTraceExtension))
                {
                    isRegistered = true;
                    break;
                }
            }

            // Leaves the configuration untouched when the extension is absent. Otherwise it
            // unlocks the collection the same way registration does.
            if (!isRegistered)
            {
                return;
            }

            (typeof(ConfigurationElementCollection).GetField("bReadOnly", BindingFlags.Instance | BindingFlags.NonPublic) ?? typeof(ConfigurationElement).GetField("readOnly", BindingFlags.Instance | BindingFlags.NonPublic)).SetValue(section.SoapExtensionTypes, false);

            // Removes only the first match and stops, since removing inside the foreach would
            // invalidate the enumeration.
            foreach (SoapExtensionTypeElement soapExtensionTypeElement in section.SoapExtensionTypes)
            {
                if (soapExtensionTypeElement.Type == typeof(WebServiceTraceExtension))
                {
                    section.SoapExtensionTypes.Remove(soapExtensionTypeElement);
                    break;
                }
            }

            var configurationElementType = typeof(ConfigurationElement);
            configurationElementType.GetMethod("ResetModified", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(section.SoapExtensionTypes, null);
            configurationElementType.GetMethod("SetReadOnly", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(section.SoapExtensionTypes, null);
        }
        #endregion

        /// <summary>
        /// Builds a short group from the capital letters of each assembly name part, skipping a
        /// part equal to "torvozo" in any case. A dash and the capitals of the type name follow.
        /// Example: assembly Torvozo.Sales.WebUI with type OrderService gives "S-WUI-OS". A null
        /// method gives null.
        /// </summary>
        private static string GetTraceGroupForMethod(MethodBase method)
        {
            if (method == null)
            {
                return null;
            }

            StringBuilder groupSb = new StringBuilder();

            var assemblyName = method.DeclaringType.Assembly.GetName().Name;

            var assemblyNameSplitted = assemblyName.Split('.');

            foreach (var assemblyNamePart in assemblyNameSplitted)
            {
                if (assemblyNamePart.ToLower() == "torvozo")
                {
                    continue;
                }

                // The dash is added only once the builder holds text. Parts without capitals still
                // add their separator, so assembly Core.data gives "C-", then "C--" before the
                // type capitals.
                if (groupSb.Length > 0)
                {
                    groupSb.Append("-");
                }

                foreach (var character in assemblyNamePart.ToCharArray())
                {
                    if (char.IsLetter(character) && char.IsUpper(character))
                    {
                        groupSb.Append(character);
                    }
                }
            }

            if (groupSb.Length > 0)
            {
                groupSb.Append("-");
            }

            var typeName = method.DeclaringType.Name;

            foreach (var character in typeName.ToCharArray())
            {
                if (char.IsLetter(character) && char.IsUpper(character))
                {
                    groupSb.Append(character);
                }
            }

            return groupSb.ToString();
        }
    }

    /// <summary>
    /// SOAP extension that traces the XML of each message passing through it, at the static level
    /// and group set by RegisterWebServiceTraceExtension.
    /// </summary>
    internal class WebServiceTraceExtension : SoapExtension
    {
        /// <summary>
        /// Defaults used until RegisterWebServiceTraceExtension assigns them.
        /// </summary>
        internal static TraceLevel _webServiceTraceLevel = TraceLevel.Verbose;
        internal static string _webServiceTraceGroup = "WebService";
        private Stream _streamBeforeDeserialize;
        private Stream _streamAfterSerialize;

        /// <summary>
        /// Initializer values are ignored, since Initialize does nothing.
        /// </summary>
        public override object GetInitializer(Type serviceType)
        {
            return serviceType.FullName;
        }

        public override Stream ChainStream(Stream stream)
        {
            // Keeps the real stream and hands the runtime a MemoryStream. Serialized output
            // therefore lands in memory, and incoming data can be copied in before the runtime
            // reads it.
            _streamBeforeDeserialize = stream;
            _streamAfterSerialize = new MemoryStream();
            return _streamAfterSerialize;
        }

        public override object GetInitializer(LogicalMethodInfo methodInfo, SoapExtensionAttribute attribute)
        {
            return string.Empty;
        }

        public override void Initialize(object initializer) { }


        public override void ProcessMessage(SoapMessage message)
        {
            // The REQUEST and RESPONSE labels match the client side, where AfterSerialize carries
            // the outgoing request and BeforeDeserialize the incoming response.
            if (message.Stage == SoapMessageStage.AfterSerialize)
            {
                WriteRequest(message);
            }
            else if (message.Stage == SoapMessageStage.BeforeDeserialize)
            {
                WriteResponse(message);
            }
        }

        private void WriteRequest(SoapMessage message)
        {
            //You have to read the stream created within ChainStream.  
            //After you finish, you have to put the stream position 
            //at the start again.  For servers, this step would be  
            //after the response message has been sent.
            _streamAfterSerialize.Position = 0;
            var request = new StreamReader(_streamAfterSerialize).ReadToEnd();
            _streamAfterSerialize.Position = 0;

            TraceMessage(message.Url, message.MethodInfo.Name, true, request);

            //You have to copy the data which was obtained in ChainStream 
            //into the real 'Stream' object.
            CopyStreams(_streamAfterSerialize, _streamBeforeDeserialize);
        }

        private void WriteResponse(SoapMessage message)
        {
            // Incoming data is first copied from the real stream into the buffer. Rewinding after
            // tracing lets the runtime deserialize from the start.
            CopyStreams(_streamBeforeDeserialize, _streamAfterSerialize);
            _streamAfterSerialize.Position = 0;
            var response = new StreamReader(_streamAfterSerialize).ReadToEnd();
            TraceMessage(message.Url, message.MethodInfo.Name, false, response);
            _streamAfterSerialize.Position = 0;
        }

        private void CopyStreams(Stream from, Stream to)
        {
            // Reader and writer are not disposed, as that would close streams the SOAP runtime
            // still uses. WriteLine adds a line break after the copied text.
            var writer = new StreamWriter(to);
            TextReader reader = new StreamReader(from);
            writer.WriteLine(reader.ReadToEnd());
            writer.Flush();
        }

        private void TraceMessage(string url, string methodName, bool isRequest, string message)
        {
            // Masking runs before the header is inserted, because the text must still be pure XML
            // to parse.
            message = IndentMessageAndRemovePassword(message, "Password", "********");

            // Example header: REQUEST (GetOrder), then the URL and a blank line.
            message = message.Insert(0, string.Format("{0} ({1}) {2}\r\n\r\n", isRequest ? "REQUEST" : "RESPONSE", methodName, url));

            TraceHelper.Write(message, _webServiceTraceLevel, _webServiceTraceGroup);
        }

        private string IndentMessageAndRemovePassword(string messageIn, string elementPassword, string passwordReplacer)
        {
            try
            {
                var doc = new System.Xml.XmlDocument();
                // With no resolver, DOCTYPE or external references in the message are not fetched.
                doc.XmlResolver = null;
                doc.LoadXml(messageIn);

                //Remove password...
                var passwordNodeList = doc.GetElementsByTagName(elementPassword);
                // GetElementsByTagName matches the full element name, so an element written with a
                // prefix, such as a:Password, is not masked.
                if (passwordNodeList.Count > 0)
                {
                    for (var i = 0; i < passwordNodeList.Count; i++)
                    {
                        var passwordNode = passwordNodeList[i];
                        passwordNode.InnerText = passwordReplacer;
                        passwordNode.InnerXml = passwordReplacer;
                    }
                }

                using (var memoryStreamTmp = new MemoryStream())
                {
                    using (var xmlTextWriterTmp = new System.Xml.XmlTextWriter(memoryStreamTmp, Encoding.UTF8))
                    {
                        xmlTextWriterTmp.Formatting = System.Xml.Formatting.Indented;
                        xmlTextWriterTmp.Indentation = 4;
                        xmlTextWriterTmp.IndentChar = ' ';

                        doc.Save(xmlTextWriterTmp);

                        memoryStreamTmp.Position = 0;

                        using (var streamReader = new StreamReader(memoryStreamTmp))
                        {
                            return streamReader.ReadToEnd();
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                // On any failure, such as non-XML text, the exception is traced and a fixed
                // envelope with a PARSE ERROR body is returned, so the unparsed text is never
                // traced.
                TraceHelper.WriteException(ex, _webServiceTraceGroup);
                return "<env:Envelope xmlns:env='http://schemas.xmlsoap.org/soap/envelope/'><env:Header></env:Header><env:Body>PARSE ERROR</env:Body></env:Envelope>"; //return 'empty' envelope.
            }
        }
    }
}
