Imports System.Runtime.Serialization
Imports System.ServiceModel.Channels
Imports System.ServiceModel.Description
Imports System.ServiceModel.Dispatcher

Namespace TELTATRA.ServiceContract
    ''' Mono 6.8 gives the serializer of a synchronous operation none of the operation's <ServiceKnownType> types (seen: an Object
    ''' result fails "is not expected"). This behaviour gives such an operation, on service and client, the formatter of a copy of
    ''' it whose serializer behaviour adds them (its own behaviours may not change while they are applied, seen).
    <AttributeUsage(AttributeTargets.Method)>
    Public Class KnownTypesBehaviorAttribute
        Inherits Attribute
        Implements IOperationBehavior

        Private Shared Function Serializer(operation As OperationDescription, ByRef copy As OperationDescription) As IOperationBehavior
            copy = New OperationDescription(operation.Name, operation.DeclaringContract) With {.SyncMethod = operation.SyncMethod}
            For Each message In operation.Messages
                copy.Messages.Add(message)
            Next
            Serializer = New KnownTypesSerializer(copy, operation.KnownTypes)
            copy.Behaviors.Add(Serializer)
        End Function

        Sub ApplyClientBehavior(operation As OperationDescription, client As ClientOperation) Implements IOperationBehavior.ApplyClientBehavior
            Dim copy As OperationDescription = Nothing
            Serializer(operation, copy).ApplyClientBehavior(copy, client)
        End Sub

        Sub ApplyDispatchBehavior(operation As OperationDescription, dispatch As DispatchOperation) Implements IOperationBehavior.ApplyDispatchBehavior
            Dim copy As OperationDescription = Nothing
            Serializer(operation, copy).ApplyDispatchBehavior(copy, dispatch)
        End Sub

        Sub AddBindingParameters(operation As OperationDescription, parameters As BindingParameterCollection) Implements IOperationBehavior.AddBindingParameters
        End Sub

        Sub Validate(operation As OperationDescription) Implements IOperationBehavior.Validate
        End Sub

        Private Class KnownTypesSerializer
            Inherits DataContractSerializerOperationBehavior
            Private ReadOnly operationKnownTypes As IEnumerable(Of Type)

            Sub New(operation As OperationDescription, operationKnownTypes As IEnumerable(Of Type))
                MyBase.New(operation)
                Me.operationKnownTypes = operationKnownTypes
            End Sub

            Public Overrides Function CreateSerializer(type As Type, name As String, ns As String, knownTypes As IList(Of Type)) As XmlObjectSerializer
                Return MyBase.CreateSerializer(type, name, ns, knownTypes.Union(operationKnownTypes).ToList())
            End Function
        End Class
    End Class
End Namespace
