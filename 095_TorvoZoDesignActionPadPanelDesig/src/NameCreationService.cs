/*
 * Supplies names for components added in the designer. CreateName lower-cases the leading capitals
 * of the type name and appends the first number not already used in the container. IsValidName,
 * and ValidateName, which throws on failure, accept only names made of letters and digits that
 * begin with a letter.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Design.Serialization;
using System.Text;


namespace TorvoZo.Design.ActionPadPanelDesigner
{
   internal class NameCreationService : INameCreationService
   {
      internal NameCreationService()
      {
      }

      #region INameCreationService Members

      /// <summary>
      /// Leading capitals are lowered until one is followed by a lower-case letter, and the rest is
      /// copied unchanged. "ActionButton" gives "actionButton" and "ABCPanel" gives "abcPanel".
      /// Numbering starts at 1, so if "actionButton1" is taken, "actionButton2" is returned.
      /// </summary>
      public string CreateName(IContainer container, Type dataType)
      {
         string typeName = dataType.Name;

         StringBuilder nameBuilder = new StringBuilder(typeName.Length);
         for (int i = 0; i < typeName.Length; ++i)
         {
            if (Char.IsUpper(typeName[i]))
            {
               if ((0 == i) || (typeName.Length - 1 == i) || Char.IsUpper(typeName[i + 1]))
               {
                  nameBuilder.Append(Char.ToLower(typeName[i]));
               }
               else
               {
                  nameBuilder.Append(typeName.Substring(i));
                  break;
               }
            }
            else
            {
               nameBuilder.Append(typeName.Substring(i));
               break;
            }
         }

         int nextNumber = 1;
         while (null != container.Components[nameBuilder.ToString() + nextNumber.ToString()])
         {
            ++nextNumber;
         }

         return nameBuilder.ToString() + nextNumber.ToString();
      }  // End of CreateName


      public bool IsValidName(string name)
      {
         // Letters and digits only, so names such as "button_1" or "1button" are rejected.
         if ((null == name) || (0 == name.Length) || (false == Char.IsLetter(name, 0)) || (name.StartsWith(@"_")))
         {
            return false;
         }

         for (int i = 0; i < name.Length; ++i)
         {
            if (false == Char.IsLetterOrDigit(name, i))
            {
               return false;
            }
         }

         return true;
      }  // End of IsValidName


      public void ValidateName(string name)
      {
         if (false == IsValidName(name))
         {
            throw new ArgumentException(String.Format(@"The name '{0}' is invalid.", name), @"Name");
         }
      }  // End of ValidateName

      #endregion


   }  // End of class NameCreationService
}  // End of namespace
