/*
 * Lets a manager implement a service interface by forwarding each call here with
 * MethodBase.GetCurrentMethod() and its arguments. Each helper walks the registered services in
 * list order and invokes, via reflection, their public method with the same name and parameter
 * types; services without one are skipped. CallMethod returns the first meaningful answer,
 * CallMethodWithUnion merges all answers, and CallMethodWithIntersection keeps what all answering
 * services agree on. Objects are matched by an Id property and shaped to the declared return type
 * by ResultOfDeclaredType. Entry, exit and skips are traced only when method call tracking is on.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Reflection;

using System.Diagnostics;

namespace Torvozo.Services
{
    public static class ServicesHelper
    {
        public const string cNoneReference = "$NONE$";

        /// <summary>
        /// Traces that a base method has no implementation, unless the call came from an override
        /// of the same method calling its base, so a derived service that extends the base is not
        /// reported.
        /// </summary>
        public static void TraceMethodNotImplemented(MethodBase method)
        {
            // When tracking is off, nothing is traced and the stack is not walked.
            if (!Torvozo.Helpers.TraceHelper.UseMethodCallTracking)
            {
                return;
            }
            // StackTrace(false) leaves out file and line information. Frame 0 is this method,
            // frame 1 the unimplemented method that called it, and frame 2 whoever called that.
            StackTrace stackTrace = new StackTrace(false);
            if (stackTrace.FrameCount >= 2)
            {
                MethodBase callerMethod = stackTrace.GetFrame(2).GetMethod();
                // Example: an override of GetTouchScreenRight in a class derived from
                // TouchScreenService calls base.GetTouchScreenRight(). Frame 2 then has the same
                // name and a declaring type assignable to TouchScreenService, so nothing is
                // traced.
                bool calledByOverride = (callerMethod.Name == method.Name) && method.DeclaringType.IsAssignableFrom(callerMethod.DeclaringType);
                if (!calledByOverride)
                {
                    Helpers.TraceHelper.TraceMethodAdditionalInfo(method, "METHOD IS NOT IMPLEMENTED");
                }
            }
            else
            {
                // With too short a stack no caller can be checked, so the method is reported.
                Helpers.TraceHelper.TraceMethodAdditionalInfo(method, "METHOD IS NOT IMPLEMENTED");
            }
        }

        /// <summary>
        /// Asks each service in turn and returns the first usable answer: the first non-null result
        /// that is not the minimum value of its numeric or char type. Once such an answer is found,
        /// the remaining services are not invoked.
        /// </summary>
        static public object CallMethod(IEnumerable registeredServices, MethodBase methodBase, object[] methodParameters)
        {
            if (Torvozo.Helpers.TraceHelper.UseMethodCallTracking)
            {
                Torvozo.Helpers.TraceHelper.TraceMethodEntered(MethodBase.GetCurrentMethod(), methodBase.Name);
            }

            try
            {
                // Parameter types come from the declared method, not from the argument values, so
                // a null argument still selects the right overload.
                List<Type> methodParameterTypes = new List<Type>();
                ParameterInfo[] methodParameterInfos = methodBase.GetParameters();
                if (methodParameterInfos != null)
                {
                    foreach (ParameterInfo methodParameterInfo in methodParameterInfos)
                    {
                        methodParameterTypes.Add(methodParameterInfo.ParameterType);
                    }
                }

                // some methods may return min basetype if some returns nonzero value
                object firstResult = null;

                // Registration order decides which service answers first.
                foreach (object registeredService in registeredServices)
                {
                    object result = null;
                    try
                    {
                        // The lookup needs an exact match of name and parameter types on the
                        // service's runtime type. A method implemented only explicitly for the
                        // interface is not public under that name, so it is not found and that
                        // service is skipped.
                        MethodInfo methodInfo = registeredService.GetType().GetMethod(methodBase.Name,
                        BindingFlags.Public | BindingFlags.Instance,
                        null, methodParameterTypes.ToArray(),
                        null);
                        // A service without the method is skipped like one the invoker rejects.
                        if (methodInfo == null) throw new TargetException();
                        if (Torvozo.Helpers.TraceHelper.UseMethodCallTracking)
                        {
                            Torvozo.Helpers.TraceHelper.TraceMethodAdditionalInfo(MethodBase.GetCurrentMethod(), string.Format("Call method invokes {0} for service {1}", methodInfo.Name, registeredService.GetType().FullName));
                        }
                        // An exception thrown inside the service arrives wrapped in
                        // TargetInvocationException and is rethrown below, ending the whole call
                        // without asking the remaining services.
                        result = methodInfo.Invoke(registeredService, methodParameters);
                    }
                    catch (TargetException)
                    {
                        if (Torvozo.Helpers.TraceHelper.UseMethodCallTracking)
                        {
                            Torvozo.Helpers.TraceHelper.TraceMethodAdditionalInfo(MethodBase.GetCurrentMethod(), string.Format("Method was not found. Service Type: {0}. Method Name: {1}", registeredService.GetType().Name, methodBase.Name));
                        }
                        continue;
                    }
                    catch
                    {
                        throw;
                    }

                    // A null result counts as no answer, so the next service is asked.
                    if (result != null)
                    {
                        // Example: services return (uint)0, (uint)0, then (uint)7; the zeros are
                        // set aside and 7 is returned. For int the set-aside value is
                        // int.MinValue, not 0, and a bool false is not set aside at all but
                        // returned at once.
                        if (ResultIsMinValueOfBaseType(result))
                        {
                            // Each set-aside value replaces the previous one, so the last one seen
                            // is returned if no better answer comes.
                            firstResult = result;
                            continue;
                        }
                        else
                        {
                            return result;
                        }
                    }
                }

                // Null when every service was skipped or answered null, including when no service
                // is registered.
                if (firstResult != null) return firstResult;
                return null;
            }
            finally
            {
                // Also runs when an exception leaves the method, so entry and exit traces stay
                // paired.
                if (Torvozo.Helpers.TraceHelper.UseMethodCallTracking)
                {
                    Torvozo.Helpers.TraceHelper.TraceMethodLeft(MethodBase.GetCurrentMethod(), methodBase.Name);
                }
            }

        }

        /// <summary>
        /// Asks every service and merges all non-null answers. Objects and collection elements are
        /// gathered once per distinct Id, and ValidationView answers are combined so that one true
        /// Value makes the result true.
        /// </summary>
        static public object CallMethodWithUnion(IEnumerable registeredServices, MethodBase methodBase, object[] methodParameters)
        {
            if (Torvozo.Helpers.TraceHelper.UseMethodCallTracking)
            {
                Torvozo.Helpers.TraceHelper.TraceMethodEntered(MethodBase.GetCurrentMethod(), methodBase.Name);
            }

            try
            {
                // Objects and validations are gathered separately. At the end, gathered objects
                // take precedence and the validations are dropped.
                ArrayList resultUnion = new ArrayList();
                ValidationView resultValidation = null;

                // Holds the Id values already taken, so later services cannot add a second object
                // with the same Id.
                List<object> tempUnion = new List<object>();
                string uniquePropertyName = "Id";

                List<Type> methodParameterTypes = new List<Type>();
                ParameterInfo[] methodParameterInfos = methodBase.GetParameters();
                if (methodParameterInfos != null)
                {
                    foreach (ParameterInfo methodParameterInfo in methodParameterInfos)
                    {
                        methodParameterTypes.Add(methodParameterInfo.ParameterType);
                    }
                }

                // some methods may return false if some returns true
                foreach (object registeredService in registeredServices)
                {
                    object result = null;
                    try
                    {
                        MethodInfo methodInfo = registeredService.GetType().GetMethod(methodBase.Name,
                        BindingFlags.Public | BindingFlags.Instance,
                        null, methodParameterTypes.ToArray(),
                        null);
                        // A service without the method is skipped like one the invoker rejects.
                        if (methodInfo == null) throw new TargetException();
                        if (Torvozo.Helpers.TraceHelper.UseMethodCallTracking)
                        {
                            Torvozo.Helpers.TraceHelper.TraceMethodAdditionalInfo(MethodBase.GetCurrentMethod(), string.Format("Call method invokes {0} for service {1}", methodInfo.Name, registeredService.GetType().FullName));
                        }
                        result = methodInfo.Invoke(registeredService, methodParameters);
                    }
                    catch (TargetException)
                    {
                        if (Torvozo.Helpers.TraceHelper.UseMethodCallTracking)
                        {
                            Torvozo.Helpers.TraceHelper.TraceMethodAdditionalInfo(MethodBase.GetCurrentMethod(), string.Format("Method was not found. Service Type: {0}. Method Name: {1}", registeredService.GetType().Name, methodBase.Name));
                        }
                        continue;
                    }
                    catch
                    {
                        throw;
                    }

                    if (result != null)
                    {
                        // if result is collection of objects, need to give specified objects from all registered services without repeats

                        if ((result != null) && ((!(result is ICollection)) && (!(result is ValidationView))))
                        {
                            PropertyInfo uniqueProperty = null;
                            if (uniquePropertyName != null && uniquePropertyName.Length > 0)
                            {
                                // Looks up a public instance property named Id on the object's own
                                // runtime type, so each object is checked separately.
                                uniqueProperty = result.GetType().GetProperty(uniquePropertyName);
                                if (Torvozo.Helpers.TraceHelper.UseMethodCallTracking && uniqueProperty == null)
                                {
                                    Torvozo.Helpers.TraceHelper.TraceMethodAdditionalInfo(MethodBase.GetCurrentMethod(), string.Format("Object property was not found. Service Type: {0}. Object Property Name: {1}", registeredService.GetType().Name, uniquePropertyName));
                                }
                            }
                            // Objects without an Id cannot be compared and are always added, so
                            // their duplicates are kept.
                            if (uniqueProperty == null)
                            {
                                resultUnion.Add(result);
                            }
                            else
                            {
                                object uniqueValue = uniqueProperty.GetValue(result, null);
                                // Contains uses Equals, so the first service to supply an Id wins.
                                // Example: A returns Ids 1 and 2, B returns 2 and 3; the result
                                // holds A's 1 and 2 and B's 3. The string "1" and the number 1
                                // count as different.
                                if (!tempUnion.Contains(uniqueValue))
                                {
                                    resultUnion.Add(result);
                                    tempUnion.Add(uniqueValue);
                                }
                            }
                        }
                        else if (result is ICollection)
                        {
                            // Collections are flattened, and each element is treated like a single
                            // object answer.
                            foreach (object obj in (result as ICollection))
                            {
                                if (obj != null)
                                {
                                    PropertyInfo uniqueProperty = null;
                                    if (uniquePropertyName != null && uniquePropertyName.Length > 0)
                                    {
                                        uniqueProperty = obj.GetType().GetProperty(uniquePropertyName);
                                        if (Torvozo.Helpers.TraceHelper.UseMethodCallTracking && uniqueProperty == null)
                                        {
                                            Torvozo.Helpers.TraceHelper.TraceMethodAdditionalInfo(MethodBase.GetCurrentMethod(), string.Format("Object property was not found. Service Type: {0}. Object Property Name: {1}", registeredService.GetType().Name, uniquePropertyName));
                                        }
                                    }
                                    if (uniqueProperty == null)
                                    {
                                        resultUnion.Add(obj);
                                    }
                                    else
                                    {
                                        object uniqueValue = uniqueProperty.GetValue(obj, null);
                                        if (!tempUnion.Contains(uniqueValue))
                                        {
                                            resultUnion.Add(obj);
                                            tempUnion.Add(uniqueValue);
                                        }
                                    }
                                }
                            }
                        }
                        else if (result is ValidationView)
                        {
                            // The first ValidationView received is the one returned, and later
                            // answers change it in place.
                            ValidationView validationResult = result as ValidationView;
                            if (resultValidation == null)
                            {
                                resultValidation = validationResult;
                            }
                            else
                            {
                                resultValidation.Value = resultValidation.Value || validationResult.Value;
                                if (!String.IsNullOrEmpty(validationResult.Message))
                                {
                                    // Example: answers false and true give true, and messages A
                                    // and B become A and B on two lines. A null first message
                                    // followed by B yields B after a leading newline.
                                    resultValidation.Message = resultValidation.Message + '\n' + validationResult.Message;
                                }
                            }
                        }
                    }
                }

                if (resultUnion != null && resultUnion.Count > 0)
                {
                    // Converts the gathered objects to the declared return type of the forwarded
                    // method.
                    return ResultOfDeclaredType(methodBase, resultUnion);
                }

                if (resultValidation != null) return resultValidation;

                return null;
            }
            finally
            {
                if (Torvozo.Helpers.TraceHelper.UseMethodCallTracking)
                {
                    Torvozo.Helpers.TraceHelper.TraceMethodLeft(MethodBase.GetCurrentMethod(), methodBase.Name);
                }
            }

        }

        /// <summary>
        /// Keeps only what the answering services agree on: a gathered object survives only if each
        /// later answer has an object with the same Id, and ValidationView answers are ANDed. The
        /// loop stops, leaving later services uncalled, once the gathered objects become empty or
        /// the combined validation turns false.
        /// </summary>
        static public object CallMethodWithIntersection(IEnumerable registeredServices, MethodBase methodBase, object[] methodParameters)
        {
            if (Torvozo.Helpers.TraceHelper.UseMethodCallTracking)
            {
                Torvozo.Helpers.TraceHelper.TraceMethodEntered(MethodBase.GetCurrentMethod(), methodBase.Name);
            }

            try
            {
                // Null means no object answer yet. An empty list after that means the intersection
                // has emptied, which ends as a validation seen earlier or null.
                ArrayList resultUnion = null;
                ValidationView resultValidation = null;

                string uniquePropertyName = "Id";

                List<Type> methodParameterTypes = new List<Type>();
                ParameterInfo[] methodParameterInfos = methodBase.GetParameters();
                if (methodParameterInfos != null)
                {
                    foreach (ParameterInfo methodParameterInfo in methodParameterInfos)
                    {
                        methodParameterTypes.Add(methodParameterInfo.ParameterType);
                    }
                }

                // some methods may return false if some returns true
                foreach (object registeredService in registeredServices)
                {
                    object result = null;
                    try
                    {
                        MethodInfo methodInfo = registeredService.GetType().GetMethod(methodBase.Name,
                        BindingFlags.Public | BindingFlags.Instance,
                        null, methodParameterTypes.ToArray(),
                        null);
                        // A service without the method is skipped like one the invoker rejects.
                        if (methodInfo == null) throw new TargetException();
                        if (Torvozo.Helpers.TraceHelper.UseMethodCallTracking)
                        {
                            Torvozo.Helpers.TraceHelper.TraceMethodAdditionalInfo(MethodBase.GetCurrentMethod(), string.Format("Call method invokes {0} for service {1}", methodInfo.Name, registeredService.GetType().FullName));
                        }
                        result = methodInfo.Invoke(registeredService, methodParameters);
                    }
                    catch (TargetException)
                    {
                        if (Torvozo.Helpers.TraceHelper.UseMethodCallTracking)
                        {
                            Torvozo.Helpers.TraceHelper.TraceMethodAdditionalInfo(MethodBase.GetCurrentMethod(), string.Format("Method was not found. Service Type: {0}. Method Name: {1}", registeredService.GetType().Name, methodBase.Name));
                        }
                        continue;
                    }
                    catch
                    {
                        throw;
                    }

                    if (result != null)
                    {
                        // if result is collection of objects, need to give specified objects from all registered services that are similar to specified objects from all other registered services

                        if ((!(result is ICollection)) && (!(result is ValidationView)))
                        {
                            // The first single object starts the list that later answers narrow.
                            if (resultUnion == null)
                            {
                                resultUnion = new ArrayList();
                                resultUnion.Add(result);
                            }
                            else
                            {
                                // Iterates over a copy because items are removed from the list
                                // inside the loop.
                                foreach (object obj in resultUnion.ToArray())
                                {
                                    PropertyInfo objProperty = obj.GetType().GetProperty(uniquePropertyName);
                                    if (Torvozo.Helpers.TraceHelper.UseMethodCallTracking && objProperty == null)
                                    {
                                        Torvozo.Helpers.TraceHelper.TraceMethodAdditionalInfo(MethodBase.GetCurrentMethod(), string.Format("Object property was not found. Service Type: {0}. Object Property Name: {1}", registeredService.GetType().Name, uniquePropertyName));
                                    }
                                    // A gathered object without an Id is never removed by a
                                    // single-object answer.
                                    if (objProperty != null)
                                    {
                                        PropertyInfo resultProperty = result.GetType().GetProperty(uniquePropertyName);
                                        if (resultProperty == null)
                                        {
                                            // some services don't have objects with unique property - do not intersect
                                            break;
                                        }
                                        // Example: with gathered Ids 1 and 2, an answer with Id 2
                                        // removes the object with Id 1. The answering object is
                                        // never added, so the earlier service's object is what
                                        // remains.
                                        if (!object.Equals(objProperty.GetValue(obj, null), resultProperty.GetValue(result, null)))
                                        {
                                            resultUnion.Remove(obj);
                                        }
                                    }
                                }
                            }
                        }
                        else if (result is ICollection)
                        {
                            if (resultUnion == null)
                            {
                                // The first collection is copied, so later removals leave the
                                // service's own collection untouched.
                                resultUnion = new ArrayList((result as ICollection));
                                // Null elements are dropped, as the union version skips them.
                                while (resultUnion.Contains(null)) resultUnion.Remove(null);
                                // An empty first collection ends the loop at once, and the method
                                // then returns a validation seen earlier, or null.
                                if (resultUnion.Count == 0 || (resultUnion.Count == 1 && resultUnion[0] == null))
                                {
                                    resultUnion.Clear();
                                    break;
                                }

                                // Skips the comparison below, which would otherwise compare the
                                // first collection with itself.
                                continue;
                            }

                            ArrayList resultCollection = new ArrayList((result as ICollection));
                            while (resultCollection.Contains(null)) resultCollection.Remove(null);
                            // if there are no objects - stop intersecting, nothing is left
                            if (resultCollection.Count == 0 || (resultCollection.Count == 1 && resultCollection[0] == null))
                            {
                                // A later empty collection empties everything gathered so far and
                                // stops asking services.
                                resultUnion.Clear();
                                break;
                            }

                            // A gathered object is kept only if some element of this collection
                            // has a matching Id.
                            foreach (object obj in resultUnion.ToArray())
                            {
                                bool objWasFound = false;
                                foreach (object collectionResultElement in resultCollection)
                                {
                                    PropertyInfo objProperty = obj.GetType().GetProperty(uniquePropertyName);
                                    if (Torvozo.Helpers.TraceHelper.UseMethodCallTracking && objProperty == null)
                                    {
                                        Torvozo.Helpers.TraceHelper.TraceMethodAdditionalInfo(MethodBase.GetCurrentMethod(), string.Format("Object property was not found. Service Type: {0}. Object Property Name: {1}", registeredService.GetType().Name, uniquePropertyName));
                                    }
                                    // Unlike on the single-object path, a gathered object without
                                    // an Id is removed here, because objWasFound stays false.
                                    if (objProperty == null) break;
                                    PropertyInfo collectionResultElementProperty = collectionResultElement.GetType().GetProperty(uniquePropertyName);
                                    if (Torvozo.Helpers.TraceHelper.UseMethodCallTracking && collectionResultElementProperty == null)
                                    {
                                        Torvozo.Helpers.TraceHelper.TraceMethodAdditionalInfo(MethodBase.GetCurrentMethod(), string.Format("Object property to compare was not found. Service Type: {0}. Object Property Name: {1}", registeredService.GetType().Name, uniquePropertyName));
                                    }
                                    // Elements without an Id are passed over and cannot match.
                                    if (collectionResultElementProperty != null)
                                    {
                                        if (objProperty.GetValue(obj, null) is IComparable && objProperty.GetValue(obj, null) != null &&
                                            collectionResultElementProperty.GetValue(collectionResultElement, null) is IComparable && collectionResultElementProperty.GetValue(collectionResultElement, null) != null)
                                        {
                                            // When both values are comparable and non-null, they
                                            // match if CompareTo gives 0, so equal strings, or
                                            // equal numbers of the same type, match.
                                            objWasFound = (objProperty.GetValue(obj, null) as IComparable).CompareTo(collectionResultElementProperty.GetValue(collectionResultElement, null)) == 0;
                                        }
                                        else
                                        {
                                            // Otherwise the values are compared as references: two
                                            // null Ids match, but two separately boxed values that
                                            // are not IComparable never do.
                                            objWasFound = objProperty.GetValue(obj, null) == collectionResultElementProperty.GetValue(collectionResultElement, null);
                                        }
                                        if (objWasFound) break;
                                    }
                                }
                                if (!objWasFound)
                                {
                                    resultUnion.Remove(obj);
                                }
                            }
                            // Example: gathered Ids 1, 2 and 3 meet an answer holding 2, 3 and 4;
                            // Ids 2 and 3 remain, as the earlier service's objects. When nothing
                            // is left, no later service is asked.
                            if (resultUnion.Count == 0)
                            {
                                break;
                            }
                        }
                        else if (result is ValidationView)
                        {
                            ValidationView validationResult = result as ValidationView;
                            if (resultValidation == null)
                            {
                                // The first ValidationView is kept and changed in place by later
                                // ones.
                                resultValidation = validationResult;
                            }
                            else
                            {
                                // For example, true then false gives false; non-empty messages are
                                // joined by a newline.
                                resultValidation.Value = resultValidation.Value && validationResult.Value;
                                if ((validationResult.Message != null) && (validationResult.Message.Length > 0))
                                {
                                    resultValidation.Message = resultValidation.Message + '\n' + validationResult.Message;
                                }
                            }
                            if (!resultValidation.Value)
                            {
                                // A false result is returned at once, ahead of any gathered
                                // objects and without asking the remaining services.
                                return resultValidation;
                            }
                        }
                    }
                }

                // If no validation turned false, gathered objects take precedence over a true
                // validation.
                if (resultUnion != null && resultUnion.Count > 0)
                {
                    return ResultOfDeclaredType(methodBase, resultUnion);
                }

                if (resultValidation != null) return resultValidation;

                return null;
            }
            finally
            {
                if (Torvozo.Helpers.TraceHelper.UseMethodCallTracking)
                {
                    Torvozo.Helpers.TraceHelper.TraceMethodLeft(MethodBase.GetCurrentMethod(), methodBase.Name);
                }
            }
        }

        /// <summary>The gathered objects (at least one) as the method's declared return type.</summary>
        static private object ResultOfDeclaredType(MethodBase methodBase, ArrayList results)
        {
            // Constructors have no return type, so for them a plain object array is returned.
            if (methodBase is MethodInfo)
            {
                // The result takes the declared return type. For T[] the element type T
                // is used; a method declared to return one object gets the first one, and
                // one declared to return a generic list gets a list of them.
                Type elementType = (methodBase as MethodInfo).ReturnType;
                if (elementType.IsArray)
                {
                    elementType = elementType.GetElementType();
                }
                else if (elementType != typeof(object) && elementType.IsInstanceOfType(results[0]))
                {
                    // Example: a method declared to return UserView gets the first gathered object
                    // when that object is a UserView.
                    return results[0];
                }
                else if (elementType.IsGenericType)
                {
                    Array elements = results.ToArray(elementType.GetGenericArguments()[0]);
                    // Example: for IList<UserView>, the UserView[] itself fits and is returned;
                    // for List<UserView>, a new list is built from the array through its
                    // IEnumerable constructor.
                    return elementType.IsInstanceOfType(elements) ? elements : Activator.CreateInstance(elementType, new object[] { elements });
                }
                // A T[] return type yields a typed T[], and a declared object return type yields
                // an object[].
                return results.ToArray(elementType);
            }
            return results.ToArray();
        }

        /// <summary>
        /// True only for a boxed char or primitive number at its type's MinValue: zero for char and
        /// unsigned types, and the most negative value for signed integers, float, double and
        /// decimal. Any other type, bool included, gives false.
        /// </summary>
        static private bool ResultIsMinValueOfBaseType(object result)
        {
            if ((result is char) && ((char)result == char.MinValue)) return true;
            if ((result is sbyte) && ((sbyte)result == sbyte.MinValue)) return true;
            if ((result is byte) && ((byte)result == byte.MinValue)) return true;
            if ((result is short) && ((short)result == short.MinValue)) return true;
            if ((result is ushort) && ((ushort)result == ushort.MinValue)) return true;
            if ((result is int) && ((int)result == int.MinValue)) return true;
            if ((result is uint) && ((uint)result == uint.MinValue)) return true;
            if ((result is long) && ((long)result == long.MinValue)) return true;
            if ((result is ulong) && ((ulong)result == ulong.MinValue)) return true;
            if ((result is float) && ((float)result == float.MinValue)) return true;
            if ((result is double) && ((double)result == double.MinValue)) return true;
            if ((result is decimal) && ((decimal)result == decimal.MinValue)) return true;
            return false;
        }
    }
}
