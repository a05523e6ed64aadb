/*
 * Declares the COM interface for a domain object: creating work items, running a query, retrieving
 * a work item by object or by ID, and reading queues, workflow variables and functional security.
 * Calls go through the interface's slots in declaration order, so reordering or removing members
 * changes which COM method runs. Each argument is by reference, so even enum constants must first
 * be copied into variables.
 */
#pragma warning disable CS1591, CS0108, CS0114

namespace WorkMan
{
    using System;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.CustomMarshalers;
    using System.Runtime.CompilerServices;
    using System.Runtime.Versioning;

    [ComImport]
    [TypeLibType(4304)]
    [Guid("5483564B-5E3E-11D4-8A56-0010A40082A3")]
    public interface _Domain
    {
        // Metodos 
        
        [DispId(1610809358)]
        void CreateWorkitem(
            [In, Out, MarshalAs(UnmanagedType.BStr)] ref string WorkitemName,
            [In, Out] ref WorkitemTypeConstants WorkitemType,
            [In, Out, MarshalAs(UnmanagedType.BStr)] ref string WorkitemClass);

        // Propiedades 
        
        [DispId(1745027075)]
        [return: MarshalAs(UnmanagedType.Interface)]
        WorkflowQueues get_WorkflowQueues([In, Out] ref wmQueueTypeConstants QueueType);
        
        /// <summary>
        /// UserName may be omitted; Name and Category must always be given.
        /// </summary>
        [DispId(1745027074)]
        [return: MarshalAs(UnmanagedType.Interface)]
        WorkflowVariables get_WorkflowVariables(
            [In, Out, MarshalAs(UnmanagedType.BStr)] ref string Name,
            [In, Out] ref wmWorkflowVariableCategory Category,
            [In, Out, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)] ref string UserName);
        
        /// <summary>
        /// Returns a wmAbility value for the wmSecurity function passed in.
        /// </summary>
        [DispId(1745027073)]
        wmAbility get_FunctionalSecurity([In, Out] ref wmSecurity WhatFunction);

        // Metodos 
        
        [DispId(1610809359)]
        void Query(
            [In, Out, MarshalAs(UnmanagedType.Interface)] ref FormFields QryFields,
            [In, Out] ref wmQueryTypeConstants QueryType,
            [In, Out] ref wmQueryLocationConstants QueryLocation,
            [In, Out] ref int MaxMatches,
            [In, Out, MarshalAs(UnmanagedType.Interface)] ref QueryForm QueryForm);
        
        /// <summary>
        /// Takes the Workitem interface pointer itself, and each of the two flags needs its own
        /// variable.
        /// </summary>
        [DispId(1610809361)]
        void RetrieveWorkitem(
            [In, Out, MarshalAs(UnmanagedType.Interface)] ref Workitem Workitem,
            [In, Out] ref bool ReserveOption,
            [In, Out] ref bool AutoViewOption);
        
        /// <summary>
        /// Same argument shape as RetrieveWorkitem, except that the item is named by an ObjectID
        /// string rather than passed as an interface pointer.
        /// </summary>
        [DispId(1610809362)]
        void RetrieveWorkitemByID(
            [In, Out, MarshalAs(UnmanagedType.BStr)] ref string ObjectID,
            [In, Out] ref bool ReserveOption,
            [In, Out] ref bool AutoViewOption);
    }
}

#pragma warning restore CS1591, CS0108, CS0114
