/*
 * Wraps each security check of SecurityRule2 with tracing. Every override reports the operation
 * name and its named arguments, then delegates to the base implementation. It then reports the
 * returned bool, and on any exception it writes a formatted report at Error level and rethrows.
 * The base class still makes every decision, so results and out values reach callers unchanged.
 * All calls share the one logger given to the constructor. SecurityRuleProvider creates this type
 * in place of SecurityRule2 when SecurityStrategy.TraceLevel is not Off.
 */
using System;
using DevExpress.ExpressApp.MiddleTier;
using DevExpress.Xpo.Metadata;
using DevExpress.Data.Filtering;
using DevExpress.Xpo;
using DevExpress.Persistent.Base;
namespace DevExpress.ExpressApp.Security.ClientServer {
    public class SecurityRule2Logger : SecurityRule2 {
        /// <summary>
        /// Receives all begin, end and error reports for this instance; assigned once in the
        /// constructor and not reassigned here.
        /// </summary>
        ILogger logger;
        /// <summary>
        /// dic and security go straight to SecurityRule2; only the logger is kept by this class.
        /// </summary>
        public SecurityRule2Logger(DevExpress.Xpo.Metadata.XPDictionary dic, ISelectDataSecurity security, ILogger logger)
            : base(dic, security) {
            this.logger = logger;
        }
        public override bool GetMemberExpression(SecurityContext context, XPClassInfo classInfo, XPMemberInfo memberInfo, out CriteriaOperator expression) {
            try {
                // Begin is reported before base runs, so a begin entry with no matching end entry
                // in the trace marks a call that threw, and the catch block then adds the error
                // entry.
                SecurityLogHelper.ReportOperationBegin("GetMemberExpression", logger, new Arg("context", context), new Arg("classInfo", classInfo), new Arg("memberInfo", memberInfo));
                // The out expression is filled by base and passed through untouched; only the bool
                // result appears in the end report, not the criteria itself.
                var result = base.GetMemberExpression(context, classInfo, memberInfo, out expression);
                SecurityLogHelper.ReportOperationEnd("GetMemberExpression", result, logger);
                return result;
            } catch (Exception ex) {
                // The exception report is logged at Error level regardless of the filter level
                // used for begin and end, then throw; rethrows with the original stack trace so
                // callers see the same failure.
                logger.Log(Tracing.FormatExceptionReportDefault(ex), MiddleTier.LogLevel.Error);
                throw;
            }

        }
        /// <summary>
        /// Same begin, delegate, end and rethrow pattern as GetMemberExpression, here for the
        /// class-level select filter; criteria comes from base unchanged and is not logged.
        /// </summary>
        public override bool GetSelectFilterCriteria(SecurityContext context, XPClassInfo classInfo, out CriteriaOperator criteria) {
            try {
                SecurityLogHelper.ReportOperationBegin("GetSelectFilterCriteria", logger, new Arg("context", context), new Arg("classInfo", classInfo));
                var result = base.GetSelectFilterCriteria(context, classInfo, out criteria);
                SecurityLogHelper.ReportOperationEnd("GetSelectFilterCriteria", result, logger);
                return result;
            } catch (Exception ex) {
                logger.Log(Tracing.FormatExceptionReportDefault(ex), MiddleTier.LogLevel.Error);
                throw;
            }
        }
        /// <summary>
        /// Member-level counterpart of GetSelectFilterCriteria; logs context, class and member, and
        /// passes the base expression out without recording it.
        /// </summary>
        public override bool GetSelectMemberExpression(SecurityContext context, XPClassInfo classInfo, XPMemberInfo memberInfo, out CriteriaOperator expression) {
            try {
                SecurityLogHelper.ReportOperationBegin("GetSelectMemberExpression", logger, new Arg("context", context), new Arg("classInfo", classInfo), new Arg("memberInfo", memberInfo));
                var result = base.GetSelectMemberExpression(context, classInfo, memberInfo, out expression);
                SecurityLogHelper.ReportOperationEnd("GetSelectMemberExpression", result, logger);
                return result;
            } catch (Exception ex) {
                logger.Log(Tracing.FormatExceptionReportDefault(ex), MiddleTier.LogLevel.Error);
                throw;
            }
        }
        public override bool IsDoNotSaveMember(SecurityContext securityContext, object theObject, XPMemberInfo memberInfo, object value, object valueOnLoad) {
            try {
                // Logs all five inputs, including both the current value and valueOnLoad, so a
                // trace shows which change the save decision was made on.
                SecurityLogHelper.ReportOperationBegin("IsDoNotSaveMember", logger, new Arg("securityContext", securityContext), new Arg("theObject", theObject), new Arg("memberInfo", memberInfo), new Arg("value", value), new Arg("valueOnLoad", valueOnLoad));
                var result = base.IsDoNotSaveMember(securityContext, theObject, memberInfo, value, valueOnLoad);
                SecurityLogHelper.ReportOperationEnd("IsDoNotSaveMember", result, logger);
                return result;
            } catch (Exception ex) {
                logger.Log(Tracing.FormatExceptionReportDefault(ex), MiddleTier.LogLevel.Error);
                throw;
            }
        }
        /// <summary>
        /// Internal overrides from here on are only reachable from inside the assembly; they follow
        /// the same pattern, with isParentSession recorded as a bool argument.
        /// </summary>
        internal override bool IsGranted(SecurityContext context, object targetObject, string memberName, string operation, bool isParentSession) {
            try {
                SecurityLogHelper.ReportOperationBegin("IsGranted", logger, new Arg("context", context), new Arg("targetObject", targetObject), new Arg("memberName", memberName), new Arg("operation", operation), new Arg("isParentSession", isParentSession));
                var result = base.IsGranted(context, targetObject, memberName, operation, isParentSession);
                SecurityLogHelper.ReportOperationEnd("IsGranted", result, logger);
                return result;
            } catch (Exception ex) {
                logger.Log(Tracing.FormatExceptionReportDefault(ex), MiddleTier.LogLevel.Error);
                throw;
            }
        }
        internal override bool IsIntermediateObject(object theObject, out object leftObject, out object rightObject) {
            try {
                // Only the input object is logged; leftObject and rightObject set by base are
                // returned to the caller but never written to the trace.
                SecurityLogHelper.ReportOperationBegin("IsIntermediateObject", logger, new Arg("theObject", theObject));
                var result = base.IsIntermediateObject(theObject, out leftObject, out rightObject);
                SecurityLogHelper.ReportOperationEnd("IsIntermediateObject", result, logger);
                return result;
            } catch (Exception ex) {
                logger.Log(Tracing.FormatExceptionReportDefault(ex), MiddleTier.LogLevel.Error);
                throw;
            }
        }
        internal override bool IsIntermediateObjectType(Type type) {
            try {
                // The checked Type is the only argument recorded; the end report carries just the
                // true or false answer.
                SecurityLogHelper.ReportOperationBegin("IsIntermediateObjectType", logger, new Arg("type", type));
                var result = base.IsIntermediateObjectType(type);
                SecurityLogHelper.ReportOperationEnd("IsIntermediateObjectType", result, logger);
                return result;
            } catch (Exception ex) {
                logger.Log(Tracing.FormatExceptionReportDefault(ex), MiddleTier.LogLevel.Error);
                throw;
            }
        }
        internal override bool IsSharedPartType(Type type) {
            try {
                // Same single-argument logging as IsIntermediateObjectType, for the shared-part
                // type check.
                SecurityLogHelper.ReportOperationBegin("IsSharedPartType", logger, new Arg("type", type));
                var result = base.IsSharedPartType(type);
                SecurityLogHelper.ReportOperationEnd("IsSharedPartType", result, logger);
                return result;
            } catch (Exception ex) {
                logger.Log(Tracing.FormatExceptionReportDefault(ex), MiddleTier.LogLevel.Error);
                throw;
            }
        }
        internal override bool TryGetIsGrantedForIntermediateObject(SecurityContext context, object targetObject, string operation, bool isParentSession, out bool isGranted) {
            try {
                SecurityLogHelper.ReportOperationBegin("TryGetIsGrantedForIntermediateObject", logger, new Arg("context", context), new Arg("targetObject", targetObject), new Arg("operation", operation), new Arg("isParentSession", isParentSession));
                // The return value and isGranted are separate results: only the returned bool goes
                // into the end report, while isGranted passes out unlogged.
                var result = base.TryGetIsGrantedForIntermediateObject(context, targetObject, operation, isParentSession, out isGranted);
                SecurityLogHelper.ReportOperationEnd("TryGetIsGrantedForIntermediateObject", result, logger);
                return result;
            } catch (Exception ex) {
                logger.Log(Tracing.FormatExceptionReportDefault(ex), MiddleTier.LogLevel.Error);
                throw;
            }
        }
        internal override bool TryGetIsGrantedForSharedPart(SecurityContext context, object targetObject, string memberName, string operation, bool isParentSession, out bool isGranted) {
            try {
                SecurityLogHelper.ReportOperationBegin("TryGetIsGrantedForSharedPart", logger, new Arg("context", context), new Arg("targetObject", targetObject), new Arg("memberName", memberName), new Arg("operation", operation), new Arg("isParentSession", isParentSession));
                // Like TryGetIsGrantedForIntermediateObject but also records memberName; isGranted
                // again leaves without being logged.
                var result = base.TryGetIsGrantedForSharedPart(context, targetObject, memberName, operation, isParentSession, out isGranted);
                SecurityLogHelper.ReportOperationEnd("TryGetIsGrantedForSharedPart", result, logger);
                return result;
            } catch (Exception ex) {
                logger.Log(Tracing.FormatExceptionReportDefault(ex), MiddleTier.LogLevel.Error);
                throw;
            }
        }
        public override bool ValidateMemberOnSave(SecurityContext context, XPMemberInfo memberInfo, object targetObject) {
            try {
                // The begin report lists context and targetObject only; memberInfo is passed to
                // base but is not among the logged arguments.
                SecurityLogHelper.ReportOperationBegin("ValidateMemberOnSave", logger, new Arg("context", context), new Arg("targetObject", targetObject));
                var result = base.ValidateMemberOnSave(context, memberInfo, targetObject);
                SecurityLogHelper.ReportOperationEnd("ValidateMemberOnSave", result, logger);
                return result;
            } catch (Exception ex) {
                logger.Log(Tracing.FormatExceptionReportDefault(ex), MiddleTier.LogLevel.Error);
                throw;
            }
        }
        public override bool ValidateObjectOnDelete(SecurityContext context, XPClassInfo classInfo, object realObjectOnLoad) {
            try {
                // Logs the class and the object as loaded, then the base verdict on whether the
                // delete may proceed.
                SecurityLogHelper.ReportOperationBegin("ValidateObjectOnDelete", logger, new Arg("context", context), new Arg("classInfo", classInfo), new Arg("realObjectOnLoad", realObjectOnLoad));
                var result = base.ValidateObjectOnDelete(context, classInfo, realObjectOnLoad);
                SecurityLogHelper.ReportOperationEnd("ValidateObjectOnDelete", result, logger);
                return result;
            } catch (Exception ex) {
                logger.Log(Tracing.FormatExceptionReportDefault(ex), MiddleTier.LogLevel.Error);
                throw;
            }
        }
        public override bool ValidateObjectOnSave(SecurityContext context, object targetObject) {
            try {
                // Object-level save check; logs context and target, then the base result.
                SecurityLogHelper.ReportOperationBegin("ValidateObjectOnSave", logger, new Arg("context", context), new Arg("targetObject", targetObject));
                var result = base.ValidateObjectOnSave(context, targetObject);
                SecurityLogHelper.ReportOperationEnd("ValidateObjectOnSave", result, logger);
                return result;
            } catch (Exception ex) {
                logger.Log(Tracing.FormatExceptionReportDefault(ex), MiddleTier.LogLevel.Error);
                throw;
            }
        }
        public override bool ValidateObjectOnSelect(SecurityContext context, XPClassInfo classInfo, object realObjectOnLoad) {
            try {
                // Select-time counterpart of ValidateObjectOnDelete, logging the same three
                // arguments.
                SecurityLogHelper.ReportOperationBegin("ValidateObjectOnSelect", logger, new Arg("context", context), new Arg("classInfo", classInfo), new Arg("realObjectOnLoad", realObjectOnLoad));
                var result = base.ValidateObjectOnSelect(context, classInfo, realObjectOnLoad);
                SecurityLogHelper.ReportOperationEnd("ValidateObjectOnSelect", result, logger);
                return result;
            } catch (Exception ex) {
                logger.Log(Tracing.FormatExceptionReportDefault(ex), MiddleTier.LogLevel.Error);
                throw;
            }
        }
    }
}
