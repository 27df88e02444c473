/*
 * Rewrites a filtering criteria so that every property it names is read through one member of
 * another object, as AutoAssociationPermissionRequestProcessor does with the associated type's
 * member criteria before it combines that criteria with this type's own. With isList false,
 * property [Name] under member Owner becomes the path Owner.Name. With isList true, the text is
 * wrapped as Owner[Name] and parsed again, and an aggregate is wrapped as a whole in the same way.
 * Only property and aggregate nodes are changed here; other node kinds are handed to the base
 * visitor.
 */
using System;
using DevExpress.Data.Filtering;
using DevExpress.Data.Filtering.Helpers;
using DevExpress.Xpo;
namespace DevExpress.ExpressApp.Security {
	public class PermissionVisitor : ClientCriteriaVisitorBase {
		readonly string propertyName;
		readonly bool isList;
		public PermissionVisitor(string propertyName, bool isList) {
			this.propertyName = propertyName;
			this.isList = isList;
		}
		public CriteriaOperator Visit(CriteriaOperator input) {
			// A null criteria comes back as null without being visited, so an empty member
			// criteria stays empty after rewriting.
			if (!Object.Equals(input, null)) {
				return Process(input);
			}
			return null;
		}
		protected override CriteriaOperator Visit(AggregateOperand theOperand, bool processCollectionProperty) {
			// Under a list member the aggregate as a whole is rooted at the member, as a property is.
			if (isList) {
				return CriteriaOperator.Parse(string.Format("{0}[{1}]", propertyName, theOperand));
			}
			// Only reached when isList is false, where BuildOperandPropertycriteria returns an
			// OperandProperty, so the cast holds; a collection path Orders under Owner becomes
			// Owner.Orders and the aggregate object itself is kept.
			theOperand.CollectionProperty = (OperandProperty)Visit(theOperand.CollectionProperty);
			return theOperand;
		}
		/// <summary>
		/// This override and the ones below add nothing of their own and pass the node to the base
		/// visitor.
		/// </summary>
		protected override CriteriaOperator Visit(BetweenOperator theOperator) {
			return base.Visit(theOperator);
		}
		protected override CriteriaOperator Visit(BinaryOperator theOperator) {
			return base.Visit(theOperator);
		}
		protected override CriteriaOperator Visit(FunctionOperator theOperator) {
			return base.Visit(theOperator);
		}
		protected override CriteriaOperator Visit(GroupOperator theOperator) {
			return base.Visit(theOperator);
		}
		protected override CriteriaOperator Visit(InOperator theOperator) {
			return base.Visit(theOperator);
		}
		protected override CriteriaOperator Visit(JoinOperand theOperand) {
			return base.Visit(theOperand);
		}
		protected override CriteriaOperator Visit(OperandProperty theOperand) {
			return BuildOperandPropertycriteria(theOperand);
		}
		protected override CriteriaOperator Visit(OperandValue theOperand) {
			return base.Visit(theOperand);
		}
		protected override CriteriaOperator Visit(UnaryOperator theOperator) {
			return base.Visit(theOperator);
		}
		CriteriaOperator BuildOperandPropertycriteria(OperandProperty theOperand) {
			CriteriaOperator resultCriteria = theOperand;
			if (isList) {
				// The initial value is replaced in both branches; for member Owner and property
				// Name the parsed text is Owner[Name].
				resultCriteria = CriteriaOperator.Parse(string.Format("{0}[{1}]", propertyName, theOperand.PropertyName));
			}
			else {
				resultCriteria = new OperandProperty(string.Format("{0}.{1}", propertyName, theOperand.PropertyName));
			}
			return resultCriteria;
		}
	}
}
